Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' The installation steps that Run cannot reach here, past the Windows-only ACL step: each called
''' on its own, with InstallData set as the pages set it.
''' </summary>
Public Class RunSetupTests
    <Fact>
    Public Sub Registry_WritesTheFolderThatInstallLocationReadsBack()
        ' SOFTWARE is always there on Windows; Mono's registry starts empty.
        Registry.LocalMachine.CreateSubKey("SOFTWARE").Close()
        ' Addon also sets InstallData's Path. The Registry step writes that path, and
        ' InstallLocation's constructor reads it back into TextBox1.
        Dim Folder = Addon()
        Try
            ' RunStep runs only the Registry step and collects its progress lines in a ListBox of
            ' its own.
            Assert.Contains("Create Registry Entries", RunStep("Registry").Items.Cast(Of String))
            Using Written = Registry.LocalMachine.OpenSubKey("SOFTWARE\NorleVio\Helm Extensions")
                Assert.Equal("1.1.3", Written.GetValue("Version"))
            End Using
            Assert.Equal(Folder, New InstallLocation(Nothing).TextBox1.Text)
        Finally
            ' The tree is deleted in Finally so that the key written here does not carry over into
            ' later tests in the same process.
            Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\NorleVio")
        End Try
    End Sub

    <Fact>
    Public Sub ScheduledTasks_AreSavedAndReplacedOnASecondRun()
        Dim Folder = Addon()
        ' Two runs with different accounts. The job files must then name only the second account,
        ' so a second run replaces each task rather than adding another.
        For Each Account In {"first", "hexadmin"}
            InstallData.AddData("AdminUsername", Account)
            RunStep("CreateScheduledTask_Disk")
            RunStep("CreateScheduledTask_Main")
        Next
        ' The tasks are read back as .job files from a Tasks folder beside the test binaries, one
        ' key=value per line.
        Dim Tasks = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Tasks") & "\"
        ' The disk task runs daily at 06:30 with no repeat. The main task starts at 04:15 and
        ' repeats every 30 minutes for 1440 minutes, which is 24 × 60, the whole day.
        Assert.Equal({"Account=hexadmin", "Application=" & Folder & "HexDisk.exe", "Trigger=daily 06:30 every 0 min for 0 min"},
                     File.ReadAllLines(Tasks & "HEX Disk Space Analyser.job"))
        Assert.Equal({"Account=hexadmin", "Application=" & Folder & "HexTask.exe", "Trigger=daily 04:15 every 30 min for 1440 min"},
                     File.ReadAllLines(Tasks & "HEX Scheduled Task.job"))
    End Sub

    <Fact>
    Public Sub Intergrate_InstallsSharedOnceAndMainIntoEachThemeWithItsLines()
        Dim Helm = NewHelm()
        InstallData.AddData("HelmPath", Helm)
        ' Locs is shared by every test, so it is cleared before the two themes are added by their
        ' full paths.
        InstallData.ClearLocs()
        For Each Theme In {"blue", "default"}
            InstallData.AddLoc(New DirectoryInfo(Helm & "Control Panel\interfaces\" & Theme).FullName)
        Next
        ' AddAll selects every feature of the plug-in in the add-on folder, so Intergrate installs
        ' all three.
        InstallData.Intergrators().AddAll()
        Dim Lines = RunStep("Intergrate").Items.Cast(Of String).ToList()
        ' Five progress lines, and exactly one of them is the Core line: the shared feature goes
        ' into the control panel once, not once per theme.
        Assert.Equal(5, Lines.Count)
        Assert.Single(Lines, Function(l) l.StartsWith("  ... Core into "))
        ' The script tag goes after <head> in default.asp with a CRLF. In each theme's POP3.asp,
        ' the menu include goes after <body> and the disk span goes just before </body>.
        Assert.Equal("<html><head><script src=""/hex/hex.js""></script>" & vbCrLf & "</head><body></body></html>", File.ReadAllText(Helm & "Control Panel\default.asp"))
        For Each Theme In InstallData.Locs
            Assert.Equal("<body>" & vbCrLf & "<!-- #include virtual=""/hex/menu.asp"" --><table></table><span class=""hexdisk""></span></body>", File.ReadAllText(Theme & "\POP3.asp"))
        Next
    End Sub

    <Fact>
    Public Sub DatabaseAndFirstRun_GoThroughTheInstalledProduct()
        Addon()
        ' The database step's work shows only on the console, so the console is captured here. It
        ' is restored in Finally so that a failing step leaves later tests' output alone.
        Dim Written As New StringWriter
        Dim Before = Console.Out
        Console.SetOut(Written)
        Try
            ' Each of the two steps writes just its heading line to the list.
            Assert.Equal({"Create Database"}, RunStep("Database").Items.Cast(Of String))
            Assert.Equal({"Running Scheduled Task for First Time"}, RunStep("RunTask").Items.Cast(Of String))
        Finally
            Console.SetOut(Before)
        End Try
        Assert.Contains("CreateDatabaseStructure ran", Written.ToString())
    End Sub

    <Fact>
    Public Sub ComPlus_ApplicationRolesMembersAndComponentRoles()
        ' The catalog keeps its applications for the whole process, so UnregisterDLL first removes
        ' any application left by an earlier run.
        RunStep("UnregisterDLL")
        ' Each Add helper returns True when it creates its item. It returns False for a duplicate,
        ' and for a role or member whose application or role does not exist.
        Assert.True(AddComPlusApplication("Helm Extensions", "Helm Extensions", ""))
        Assert.False(AddComPlusApplication("Helm Extensions", "Helm Extensions", ""))
        Assert.True(AddComPlusAppRole("Helm Extensions", "System", ""))
        Assert.False(AddComPlusAppRole("Helm Extensions", "System", ""))
        Assert.False(AddComPlusAppRole("Other", "System", ""))
        Assert.True(AddComPlusAppRoleMember("Helm Extensions", "System", "HELM_WEB", ""))
        Assert.False(AddComPlusAppRoleMember("Helm Extensions", "System", "HELM_WEB", ""))
        Assert.False(AddComPlusAppRoleMember("Helm Extensions", "Control Panel", "HELM_WEB", ""))
        ' InstallAssembly (Windows only) registers the components; here the catalog is given one.
        Dim Apps = CreateObject("COMAdmin.COMAdminCatalog").GetCollection("Applications")
        Apps.Populate()
        ' After the cleanup, the application just added is the only one, so Item(0).Key addresses
        ' its component collection.
        Dim Components = Apps.GetCollection("Components", Apps.Item(0).Key)
        Dim Component = Components.Add()
        Component.Value("Name") = "NorleVio.Hex.Main"
        Components.SaveChanges()
        ' AddRoleToComponent finds the component by name under the application and gives it the
        ' System role, which the RolesForComponent collection must then hold.
        AddRoleToComponent("Helm Extensions", "NorleVio.Hex.Main", "System")
        Dim Roles = Components.GetCollection("RolesForComponent", Component.Key)
        Roles.Populate()
        Assert.Equal("System", Roles.Item(0).Name)
        ' UnregisterDLL run again must take the application out of the catalog.
        RunStep("UnregisterDLL")
        Apps.Populate()
        Assert.Equal(0, Apps.Count)
    End Sub

    <Fact>
    Public Sub ExceptionDisplay_ShowsTheErrorAndTogglesItsDetails()
        Dim Problem As Exception = Nothing
        ' The exception is thrown and caught so that it carries a stack trace naming this test
        ' method, which TextBox1 must show.
        Try
            Throw New InvalidOperationException("step failed")
        Catch ex As Exception
            Problem = ex
        End Try
        Dim Display As New ExceptionDisplay(Problem)
        Dim Seen As New List(Of String)
        Answering(Sub() Display.ShowDialog(),
            Sub(Dialog)
                ' Three readings around two clicks of bAdvanced. The client height below
                ' Panel1.Top goes 0, then all of Panel1's height, then 0, while the button text
                ' flips between Info >> and << Info.
                For i = 0 To 2
                    Seen.Add(Display.ClientSize.Height - Display.Panel1.Top & " " & Display.bAdvanced.Text)
                    If i < 2 Then Display.bAdvanced.PerformClick()
                Next
                ' Exit closes the dialog with DialogResult.Abort.
                Click(Dialog, "Exit")
            End Sub)
        Assert.Equal({"0 Info >>", Display.Panel1.Height & " << Info", "0 Info >>"}, Seen)
        Assert.StartsWith("System.InvalidOperationException" & vbCrLf & "step failed" & vbCrLf, Display.TextBox1.Text)
        Assert.Contains("ExceptionDisplay_ShowsTheErrorAndTogglesItsDetails", Display.TextBox1.Text)
        Assert.Equal(DialogResult.Abort, Display.DialogResult)
    End Sub
End Class
