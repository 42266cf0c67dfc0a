Imports System.Reflection
Imports System.IO

' The wizard's pages, dialogs and InstallData are shared by the whole process: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Shows the wizard and answers its dialogs as a user would.</summary>
Friend Module Dialogs
    ''' <summary>
    ''' Runs Action and answers each dialog that it opens, in order, with the next of Answers; a
    ''' dialog beyond them is closed. Returns what each dialog said.
    ''' </summary>
    Function Answering(ByVal Action As Action, ByVal ParamArray Answers() As Action(Of Form)) As List(Of String)
        Dim Said As New List(Of String)
        Dim Seen As New List(Of Form)(Application.OpenForms.Cast(Of Form))
        Dim Ticker As New Timer With {.Interval = 20}
        AddHandler Ticker.Tick,
            Sub()
                Dim Dialog = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso Not Seen.Contains(f))
                If Dialog Is Nothing Then Return
                Seen.Add(Dialog)
                Dim Field = Dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Said.Add(If(Field Is Nothing, Dialog.Text, CStr(Field.GetValue(Dialog))))
                ' Posted, not called: a dialog that the answer opens needs this timer to tick again.
                If Said.Count > Answers.Length Then Dialog.Close() Else Dialog.BeginInvoke(Answers(Said.Count - 1), Dialog)
            End Sub
        Ticker.Start()
        Try
            Action()
        Finally
            Ticker.Dispose()
        End Try
        Return Said
    End Function

    Function Press(ByVal Button As String) As Action(Of Form)
        Return Sub(Dialog) Click(Dialog, Button)
    End Function

    Sub Click(ByVal Dialog As Form, ByVal Button As String)
        Dialog.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = Button).PerformClick()
    End Sub

    ''' <summary>Lets the message loop run until Done holds, for 30 seconds at most.</summary>
    Sub PumpUntil(ByVal Done As Func(Of Boolean))
        Dim Deadline = Date.Now.AddSeconds(30)
        Do Until Done() OrElse Date.Now > Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
    End Sub

    Function ShowMain() As Main
        Dim Wizard As New Main
        Wizard.Show()
        Application.DoEvents()
        Return Wizard
    End Function

    ''' <summary>Shows in Main the page that NewPage makes, given the page shown now.</summary>
    Function Show(Of T As Form)(ByVal Wizard As Main, ByVal NewPage As Func(Of Form, T)) As T
        Dim Shown = NewPage(Page(Wizard))
        Wizard.ChangePage(Shown)
        Return Shown
    End Function

    Function Page(ByVal Wizard As Main) As Form
        Return Wizard.Controls.OfType(Of Form).Single()
    End Function

    ''' <summary>Next or Back, and what the dialogs that it opens said.</summary>
    Function Go(ByVal Button As Button, ByVal ParamArray Answers() As Action(Of Form)) As List(Of String)
        Return Answering(AddressOf Button.PerformClick, Answers)
    End Function

    Private Root As String

    ''' <summary>
    ''' The add-on folder of this test run, holding the stand-in plug-in and task program, and
    ''' stored as the pages store it.
    ''' </summary>
    Function Addon() As String
        If Root Is Nothing Then
            Root = Path.GetTempPath() & "hexsetup-" & Guid.NewGuid().ToString("N") & "\"
            Directory.CreateDirectory(Root & "addon")
            For Each Name In {"pht_hex.dll", "hextask.exe"}
                File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Name), Root & "addon\" & Name)
            Next
            AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() Directory.Delete(Root, True)
        End If
        InstallData.AddData("Path", Root & "addon\")
        Return Root & "addon\"
    End Function

    ''' <summary>
    ''' A new Helm folder: the control panel's default.asp, two themes holding POP3.asp and one
    ''' folder in interfaces that holds none. Returns it with a trailing backslash.
    ''' </summary>
    Function NewHelm() As String
        Addon()
        Dim Helm = Root & "helm" & Guid.NewGuid().ToString("N") & "\"
        Directory.CreateDirectory(Helm & "Control Panel\interfaces\empty")
        File.WriteAllText(Helm & "Control Panel\default.asp", "<html><head></head><body></body></html>")
        For Each Theme In {"blue", "default"}
            Directory.CreateDirectory(Helm & "Control Panel\interfaces\" & Theme)
            File.WriteAllText(Helm & "Control Panel\interfaces\" & Theme & "\POP3.asp", "<body><table></table></body>")
        Next
        Return Helm
    End Function

    ''' <summary>Calls one of RunSetup's private steps, its lines written to the list returned.</summary>
    Function RunStep(ByVal Name As String) As ListBox
        Dim Setup As New RunSetup
        Dim List As New ListBox
        GetType(RunSetup).GetField("WriteTo", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Setup, List)
        GetType(RunSetup).GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Setup, Nothing)
        Return List
    End Function
End Module
