' Stand-in for the installed Helm Extensions product's task program, hextask.exe, which is not here.
' It does no task: it writes the argument it was given and exits 0.

Module HexTask
    Sub Main(ByVal Args() As String)
        Console.WriteLine("hextask " & String.Join(" ", Args))
    End Sub
End Module
