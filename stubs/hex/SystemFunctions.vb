' Stand-in for the installed Helm Extensions product's hex.dll, which is not here. CreateObject finds
' it by its full name, NorleVio.Hex.SystemFunctions. It creates no database: it says that it ran.

Public Class SystemFunctions
    Public Sub CreateDatabaseStructure()
        Console.WriteLine("NorleVio.Hex.SystemFunctions: CreateDatabaseStructure ran")
    End Sub
End Class
