''' <summary>
''' Setup wizard page that collects two folders: the extensions path in TextBox1 and the Helm path
''' in TextBox2, each prefilled from the local machine registry with Program Files fallbacks.
''' Whenever the Helm path is set or edited, the page rescans it for interface folders and stores
''' them in the shared InstallData location list, which the Themes dialog opened by Button3 can
''' change. GetNextPage creates any missing folders, records both normalized paths in InstallData
''' and moves on to a Connection page, while the constructor's LastPage serves the back step.
''' </summary>
Public Class InstallLocation
    Implements SetupPage

    Sub New(ByVal LastPage As Form)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        Me.LastPage = LastPage

        Dim HelmInstallDir As String
        ' Prefills the extensions path from an earlier install's Location value. Any missing key
        ' in the chain makes OpenSubKey return Nothing, the next call throws, and the catch falls
        ' back to the default Program Files folder.
        Try
            Dim OldInstall As Microsoft.Win32.RegistryKey
            Dim SoftKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE")
            Dim PWKey As Microsoft.Win32.RegistryKey = SoftKey.OpenSubKey("NorleVio")
            OldInstall = PWKey.OpenSubKey("Helm Extensions")
            TextBox1.Text = OldInstall.GetValue("Location")
        Catch ex As Exception
            TextBox1.Text = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\NorleVio\Helm Extensions\"
        End Try
        Try
            Dim SettingsKey As Microsoft.Win32.RegistryKey
            Dim HelmKey As Microsoft.Win32.RegistryKey
            Dim SoftKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE")
            Dim AutomationKey As Microsoft.Win32.RegistryKey = SoftKey.OpenSubKey("WebHostAutomation")
            HelmKey = AutomationKey.OpenSubKey("Helm")
            SettingsKey = HelmKey.OpenSubKey("SystemSettings")
            HelmInstallDir = SettingsKey.GetValue("InstalLocation")
            If System.IO.Directory.Exists(HelmInstallDir) = False Then
                ' If the recorded Helm folder is gone, keep only its drive letter and try the
                ' standard folder on that drive, so a missing D:\Old\Helm\ leads to D:\Program
                ' Files\...\Helm\, then to the same folder on C:.
                HelmInstallDir = HelmInstallDir.Substring(0, 1) + ":\Program Files\WebHost Automation\Helm\"
                If System.IO.Directory.Exists(HelmInstallDir) = False Then
                    HelmInstallDir = "C:\Program Files\WebHost Automation\Helm\"
                End If
            End If
            If System.IO.Directory.Exists(HelmInstallDir) Then
                TextBox2.Text = EnsureSlash(HelmInstallDir)
            Else
                TextBox2.Text = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\WebHost Automation\Helm\"

            End If
        Catch ex As Exception
            TextBox2.Text = System.Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\WebHost Automation\Helm\"
        End Try
        ' Scans the chosen Helm folder so the count on Button3 matches TextBox2 when the page
        ' first appears.
        Me.GetInstallLocations(TextBox2.Text)

    End Sub

    ''' <summary>
    ''' Rebuilds the shared location list from scratch. A direct subfolder of Control
    ''' Panel\interfaces under Dir counts only if it holds POP3.asp, and a missing interfaces folder
    ''' leaves the list empty, shown as (0).
    ''' </summary>
    Private Sub GetInstallLocations(ByVal Dir As String)
        InstallData.ClearLocs()
        Dim SearchDir As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(EnsureSlash(Dir) & "Control Panel\interfaces\")
        If SearchDir.Exists Then
            Dim dirs() As System.IO.DirectoryInfo = SearchDir.GetDirectories
            Dim Dire As System.IO.DirectoryInfo
            For Each Dire In dirs
                If System.IO.File.Exists(EnsureSlash(Dire.FullName) & "POP3.asp") Then
                    InstallData.AddLoc(Dire.FullName)
                End If
            Next
        End If
        Me.Button3.Text = "Select / View Locations (" & InstallData.Locs.Length & ")"

    End Sub

    ''' <summary>
    ''' Page that created this one, handed back by GetLastPage for the back step.
    ''' </summary>
    Private LastPage As Object

    Public Function GetLastPage() As System.Windows.Forms.Form Implements SetupPage.GetLastPage
        Return LastPage
    End Function

    ''' <summary>
    ''' DirectoryInfo turns relative text into a full path, and EnsureSlash adds the trailing
    ''' backslash.
    ''' </summary>
    Public Function HelmDir() As String
        Dim HelmPath As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(TextBox2.Text)
        Return EnsureSlash(HelmPath.FullName)
    End Function


    Public Function GetNextPage() As System.Windows.Forms.Form Implements SetupPage.GetNextPage

        ' Creation failures are ignored here because the existence check below catches them and
        ' keeps the user on this page.
        Try
            If System.IO.Directory.Exists(TextBox1.Text) = False Then
                System.IO.Directory.CreateDirectory(TextBox1.Text)
            End If
            If System.IO.Directory.Exists(TextBox2.Text) = False Then
                System.IO.Directory.CreateDirectory(TextBox2.Text)
            End If
        Catch

        End Try
        If System.IO.Directory.Exists(TextBox1.Text) And System.IO.Directory.Exists(TextBox2.Text) Then
            Dim Path As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(TextBox1.Text)
            Dim HelmPath As System.IO.DirectoryInfo = New System.IO.DirectoryInfo(TextBox2.Text)
            ' Both keys hold full paths that end in a backslash.
            InstallData.AddData("Path", EnsureSlash(Path.FullName))
            InstallData.AddData("HelmPath", EnsureSlash(HelmPath.FullName))

            Return New Connection(Me)
        Else

            MsgBox("Unable to proceed. Make sure that both of the directories you have given are valid")
            Return Me
        End If
    End Function
    ''' <summary>
    ''' Normalizes a folder path by trimming spaces, turning forward slashes into backslashes and
    ''' adding a final backslash, so " C:/Data " becomes "C:\Data\".
    ''' </summary>
    Private Function EnsureSlash(ByVal Text As String) As String
        Text = Trim(Text)
        Text = Text.Replace("/", "\")
        If Microsoft.VisualBasic.Right(Text, 1) <> "\" Then
            Text = Text & "\"
        End If
        Return Text

    End Function
    Public ReadOnly Property HasLastPage() As Boolean Implements SetupPage.HasLastPage
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property HasNextPage() As Boolean Implements SetupPage.HasNextPage
        Get
            Return True
        End Get
    End Property

    Public Event GoNext As SetupPage.GoNextEventHandler Implements SetupPage.GoNext

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim fbd As New System.Windows.Forms.FolderBrowserDialog
        If System.IO.Directory.Exists(TextBox1.Text) Then
            fbd.SelectedPath = TextBox1.Text
        End If
        If fbd.ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
            TextBox1.Text = fbd.SelectedPath
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim fbd As New System.Windows.Forms.FolderBrowserDialog
        If System.IO.Directory.Exists(TextBox2.Text) Then
            fbd.SelectedPath = TextBox2.Text
        End If
        If fbd.ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
            TextBox2.Text = fbd.SelectedPath
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Copies the current locations into the Themes list and shows it modally, then replaces
        ' the shared list with whatever remains in the list box once the dialog closes.
        Dim Theme As Themes = New Themes(Me)
        Dim Loc As String
        For Each Loc In InstallData.Locs
            Theme.ListBox1.Items.Add(Loc)
        Next
        Theme.ShowDialog()
        Me.Button3.Text = "Select / View Locations (" & Theme.ListBox1.Items.Count & ")"

        InstallData.ClearLocs()
        For Each Loc In Theme.ListBox1.Items
            InstallData.AddLoc(Loc)
        Next

    End Sub

    ''' <summary>
    ''' Every edit to the Helm path, whether typed or picked with Button2, rescans and so discards
    ''' any selection made through Button3.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        Me.GetInstallLocations(Me.TextBox2.Text)
    End Sub
End Class
