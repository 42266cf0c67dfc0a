Imports System.IO

''' <summary>The wizard's pages, shown in Main and moved through with its Next and Back buttons.</summary>
Public Class WizardTests
    <Fact>
    Public Sub Start_ShowsWelcomeAndExitsOnlyOnYes()
        Dim Wizard = ShowMain()
        Assert.IsType(Of Welcome)(Page(Wizard))
        ' Button1 is Back and Button2 is Next. Back is off because Welcome has no last page.
        Assert.False(Wizard.Button1.Enabled)
        Assert.True(Wizard.Button2.Enabled)
        ' Closing asks for confirmation. No cancels the close, so the form stays visible; Yes lets
        ' it close and be disposed.
        Assert.Equal({"Are you sure you want to exit?"}, Answering(AddressOf Wizard.Close, Press("No")))
        Assert.True(Wizard.Visible)
        Assert.Equal({"Are you sure you want to exit?"}, Answering(AddressOf Wizard.Close, Press("Yes")))
        Assert.True(Wizard.IsDisposed)
    End Sub

    <Fact>
    Public Sub Welcome_NextShowsKeyWhoseBackReturns()
        Using Wizard = ShowMain()
            Dim First = Page(Wizard)
            ' Next on Welcome shows Key, which was made with Welcome as its last page. That is why
            ' Back returns the same Welcome instance and not a new one.
            Go(Wizard.Button2)
            Assert.IsType(Of Key)(Page(Wizard))
            Go(Wizard.Button1)
            Assert.Same(First, Page(Wizard))
        End Using
    End Sub

    <Fact>
    Public Sub Key_OffersTheEditionsAndRefusesEachFault()
        Using Wizard = ShowMain()
            Go(Wizard.Button2)
            Dim Licence = CType(Page(Wizard), Key)
            ' Five editions are offered, and the one with code HPPROD1010 is selected at first.
            Assert.Equal(5, Licence.ComboBox1.Items.Count)
            Assert.Equal("HPPROD1010", CType(Licence.ComboBox1.SelectedItem, aProductVersion).ProductCode)
            ' Each row holds a name, a company, a key and the one message that Next must then
            ' show. The last row is well formed but still fails the licence check.
            For Each Fault In {
                    New String() {"", "Hosting Ltd", "AAAA-AAAA-AAAA-AAAA-AAAA", "You must enter an licencee name"},
                    New String() {"Ann", "", "AAAA-AAAA-AAAA-AAAA-AAAA", "You must enter an licencee company"},
                    New String() {"Ann", "Hosting Ltd", "AAAA-AAAA", "You must enter a key in the format AAAA-BBBB-CCCC-DDDD-EEEE"},
                    New String() {"Ann", "Hosting Ltd", "AAAA-AAAA-AAAA-AAAA-AAAA", "The licence information is invalid"}}
                ' TextBox2 holds the licensee name, TextBox3 the company and TextBox1 the key.
                Licence.TextBox2.Text = Fault(0)
                Licence.TextBox3.Text = Fault(1)
                Licence.TextBox1.Text = Fault(2)
                ' OK on the message must leave the same Key page shown, so a refused licence never
                ' moves the wizard on.
                Assert.Equal({Fault(3)}, Go(Wizard.Button2, Press("OK")))
                Assert.Same(Licence, Page(Wizard))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ProductVersions_HoldTheirChecksumDigitsAndModules()
        Dim Versions As New Specialized.ListDictionary
        aProductVersion.LoadVersions(Versions)
        Dim Codes = {"HPPROD1011", "HPPROD1012", "HPPROD1013", "HPPROD1014", "HPPROD1010"}
        ' LoadVersions keys each edition by its product code. Each code must map to the CRC at the
        ' same position, so the order of Codes and of the numbers must stay paired.
        Assert.Equal({5499, 5455, 5466, 5477, 5488}, Codes.Select(Function(c) CType(Versions(c), aProductVersion).CRC))
        Assert.Equal("Freeware Edition", Versions("HPPROD1010").ToString())
        ' Modules starts with a stale entry that SetModules must clear. Afterwards only the
        ' freeware edition's four modules remain, in this order.
        Dim Modules As New Specialized.ListDictionary From {{"stale", True}}
        CType(Versions("HPPROD1010"), aProductVersion).SetModules(Modules)
        Assert.Equal({"main", "support", "space", "space_me"}, Modules.Keys.Cast(Of String))
    End Sub

    <Fact>
    Public Sub InstallLocation_FindsThemesAndStoresBothFolders()
        Dim Helm = NewHelm()
        Using Wizard = ShowMain()
            ' Show builds the page with the currently shown page as its last page and puts it into
            ' Main.
            Dim Location = Show(Wizard, Function(Last) New InstallLocation(Last))
            ' Setting TextBox2 makes the page scan the interfaces folder. Blue and default hold
            ' POP3.asp and empty does not, so two locations are found and the button shows the
            ' count.
            Location.TextBox2.Text = Helm
            Assert.Equal("Select / View Locations (2)", Location.Button3.Text)
            Assert.Equal({"blue", "default"}, InstallData.Locs.Select(Function(l) Path.GetFileName(l)).OrderBy(Function(l) l))
            ' This path runs through a file, default.asp, so it cannot be a folder. Next is
            ' refused with the message and the page stays.
            Location.TextBox1.Text = Helm & "Control Panel\default.asp\addon"
            Assert.Equal({"Unable to proceed. Make sure that both of the directories you have given are valid"}, Go(Wizard.Button2, Press("OK")))
            Assert.Same(Location, Page(Wizard))
            Location.TextBox1.Text = Helm & "addon"
            ' The second try drops TextBox2's trailing backslash. The stored HelmPath still ends
            ' with one, and Path is the add-on folder with a backslash added.
            Location.TextBox2.Text = Helm.TrimEnd("\"c)
            Go(Wizard.Button2)
            Assert.IsType(Of Connection)(Page(Wizard))
            ' Replace matters where the temp path holds forward slashes, since the page stores
            ' both folders with backslashes.
            Assert.Equal(Helm.Replace("/", "\") & "addon\", InstallData.GetData("Path"))
            Assert.Equal(Helm.Replace("/", "\"), InstallData.GetData("HelmPath"))
        End Using
    End Sub

    <Fact>
    Public Sub Themes_RefusesOutsideFoldersAndReplacesTheLocations()
        Dim Wizard = ShowMain()
        Dim Location = Show(Wizard, Function(Last) New InstallLocation(Last))
        Dim Helm = NewHelm()
        Location.TextBox2.Text = Helm
        ' Kept is the second location found. Deleting index 0 in the Themes dialog must leave just
        ' it.
        Dim Kept = InstallData.Locs(1)
        ' The browser here gives a chosen folder with forward slashes.
        Dim Theme = New DirectoryInfo(Helm & "Control Panel\interfaces\empty").FullName
        ' Each Choose answers a folder browser. It reaches the FolderBrowserDialog through the
        ' form's owner field, sets the chosen path and presses OK.
        Dim Choose As Func(Of String, Action(Of Form)) =
            Function(Folder) Sub(Browser)
                                 CType(Browser.GetType().GetField("owner", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Browser), FolderBrowserDialog).SelectedPath = Folder
                                 Click(Browser, "OK")
                             End Sub
        ' Dialogs are answered in the order they open: the Themes dialog, the first browser, the
        ' refusal message, then the second browser. The two browsers open from the Themes answer's
        ' two Add Location clicks.
        Dim Said = Answering(AddressOf Location.Button3.PerformClick,
            Sub(Dialog)
                ' The first location is selected and deleted, then two folders are added. The temp
                ' folder is outside the control panel and refused; the empty theme is inside it
                ' and accepted.
                CType(Dialog, Themes).ListBox1.SelectedIndex = 0
                Click(Dialog, "Delete Selected")
                Click(Dialog, "Add Location")
                Click(Dialog, "Add Location")
                Click(Dialog, "Done")
            End Sub,
            Choose(Path.GetTempPath()), Press("OK"), Choose(Theme))
        ' Said holds each dialog's title, or a message box's text.
        Assert.Equal({"Themes", "Browse For Folder", "That path is not inside the helm control panel directory", "Browse For Folder"}, Said)
        Assert.Equal({Kept, Theme}, InstallData.Locs)
        ' The count stays at two: one location removed, one added.
        Assert.Equal("Select / View Locations (2)", Location.Button3.Text)
        Wizard.Dispose()
    End Sub

    <Fact>
    Public Sub Connection_SwitchesLoginAndStaysWhenTheTestFails()
        Using Wizard = ShowMain()
            Dim Database = Show(Wizard, Function(Last) New Connection(Last))
            ' RadioButton2 enables TextBox2 and TextBox3, and RadioButton1 disables both.
            Database.RadioButton2.Checked = True
            Assert.True(Database.TextBox2.Enabled AndAlso Database.TextBox3.Enabled)
            Database.RadioButton1.Checked = True
            Assert.False(Database.TextBox2.Enabled OrElse Database.TextBox3.Enabled)
            InstallData.AddData("HelmDBServer", "before")
            ' Port 1 on this machine is expected to refuse the connection, so the connection test
            ' fails and shows its error.
            Database.TextBox1.Text = "127.0.0.1,1"
            Dim Said = Go(Wizard.Button2, Press("OK"))
            Assert.StartsWith("Unable to connect to the Helm Database. Error returned is:", Said.Single())
            Assert.Same(Database, Page(Wizard))
            ' The failed attempt leaves the stored HelmDBServer as it was.
            Assert.Equal("before", InstallData.GetData("HelmDBServer"))
        End Using
    End Sub

    <Fact>
    Public Sub WindowsAccount_StoresTheAccountAndShowsFeatures()
        Addon()
        Using Wizard = ShowMain()
            ' WindowsAccount's last page is a new Connection. So the second Back leads to a
            ' Connection, not to the page that Show replaced.
            Dim Account = Show(Wizard, Function(Last) New WindowsAccount(New Connection(Last)))
            Account.TextBox1.Text = "hexadmin"
            Account.TextBox2.Text = "s3cret"
            ' Next stores the trimmed user name and the password as typed, then shows
            ' ChooseFeatures.
            Go(Wizard.Button2)
            Assert.IsType(Of ChooseFeatures)(Page(Wizard))
            Assert.Equal("hexadmin", InstallData.GetData("AdminUsername"))
            Assert.Equal("s3cret", InstallData.GetData("AdminPassword"))
            ' Back from ChooseFeatures returns the same WindowsAccount instance it was given.
            Go(Wizard.Button1)
            Assert.Same(Account, Page(Wizard))
            Go(Wizard.Button1)
            Assert.IsType(Of Connection)(Page(Wizard))
        End Using
    End Sub

    <Fact>
    Public Sub ChooseFeatures_AddsAnUntickedDependencyOnlyOnYes()
        Addon()
        Using Wizard = ShowMain()
            ' The page lists the features of the plug-in in the add-on folder, all ticked at
            ' first.
            Dim Features = Show(Wizard, Function(Last) New ChooseFeatures(Last))
            Dim Items = Features.FeatureList.Items.Cast(Of Object).ToList()
            Assert.Equal({"Disk Space Analyser", "Extensions Menu", "Helm Extensions Core"}, Items.Select(Function(i) i.ToString()).OrderBy(Function(t) t))
            Assert.Equal(3, Features.FeatureList.CheckedItems.Count)
            ' Core is found by its title because the list order is not fixed. Unticking it leaves
            ' ticked features that need it.
            Dim Core = Items.FindIndex(Function(i) i.ToString() = "Helm Extensions Core")
            Features.FeatureList.SetItemChecked(Core, False)
            ' Next asks whether to add the unticked feature. Its message ends with a blank line
            ' and Core's title, and No keeps the page.
            Assert.EndsWith(vbCrLf & vbCrLf & "Helm Extensions Core" & vbCrLf, Go(Wizard.Button2, Press("No")).Single())
            Assert.Same(Features, Page(Wizard))
            ' Shown again, the page ticks every feature again under Mono.
            Features.FeatureList.SetItemChecked(Core, False)
            ' Yes ticks Core again and moves on to Ready.
            Assert.EndsWith(vbCrLf & vbCrLf & "Helm Extensions Core" & vbCrLf, Go(Wizard.Button2, Press("Yes")).Single())
            Assert.IsType(Of Ready)(Page(Wizard))
            ' With the needed feature chosen, CheckSelected returns True and opens no dialog.
            Assert.Empty(Answering(Sub() Assert.True(InstallData.Intergrators().CheckSelected())))
        End Using
        ' A feature that needs one that no loaded plug-in holds cannot be chosen.
        Dim Orphan As New Intergrators(New FileInfo(GetType(NeedsMissingFeature).Assembly.Location))
        ' The test assembly's NeedsMissingFeature needs hexmissing, which no loaded feature
        ' provides. CheckSelected names that ID in its message and returns False.
        Orphan.AddAll()
        Dim Chosen As Boolean = True
        Assert.Equal({"Needs Missing requires an item that is not installed: hexmissing"}, Answering(Sub() Chosen = Orphan.CheckSelected()))
        Assert.False(Chosen)
    End Sub

    <Fact>
    Public Sub RunPage_WritesTheConfigAndMovesOnToFailedAtTheAclStep()
        Dim Helm = NewHelm()
        ' Pairs of InstallData name and value, stored as the earlier pages would have stored them.
        Dim Settings = {"key", "AAAA-AAAA-AAAA-AAAA-AAAA", "productcode", "HPPROD1010", "licname", "Ann", "liccompany", "Hosting Ltd",
                        "HelmPath", Helm, "HelmDBType", "sql", "HelmDBServer", ".\Helm", "HelmDBDatabase", "helmdb", "HelmDBUsername", "sa", "HelmDBPassword", "sunshine22"}
        ' Step 2 walks the pairs: Settings(i) is a name and Settings(i + 1) is its value.
        For i = 0 To Settings.Length - 1 Step 2
            InstallData.AddData(Settings(i), Settings(i + 1))
        Next
        Using Wizard = ShowMain()
            Show(Wizard, Function(Last) New Ready(Last))
            Dim Run As RunSetupPage = Nothing
            Dim ButtonsWhileRunning As Boolean
            Dim Details As String = Nothing
            ' Everything runs inside Answering because the failing step opens an ExceptionDisplay
            ' while the page is still running.
            Dim Said = Answering(
                Sub()
                    ' Next on Ready shows RunSetupPage, whose Load posts the run. Right after the
                    ' click the page is shown, but the run has not started yet.
                    Wizard.Button2.PerformClick()
                    Run = CType(Page(Wizard), RunSetupPage)
                    ' Both buttons must be off while the page runs, since it has neither a last
                    ' page nor a next page.
                    ButtonsWhileRunning = Wizard.Button1.Enabled OrElse Wizard.Button2.Enabled
                    ' PumpUntil lets the posted run and its GoNext go through, and it ends once
                    ' the Failed page is shown.
                    PumpUntil(Function() TypeOf Page(Wizard) Is Failed)
                End Sub,
                Sub(Dialog)
                    ' The dialog's details hold the exception text, which must mention advapi32.
                    Details = CType(Dialog, ExceptionDisplay).TextBox1.Text
                    Click(Dialog, "Exit")
                End Sub)
            Assert.False(ButtonsWhileRunning)
            Assert.Equal({"Installation Error Occured"}, Said)
            Assert.Contains("advapi32", Details)
            ' The lines stop after Administrators, so the config has been written and saved before
            ' the permissions step fails.
            Assert.Equal({"Create Config File", "   ... Licence", "   ... Paths", "   ... Database", "Save Config File",
                          "Set Permissions on Program Files & Config", "   ... Administrators"}, Run.ListBox1.Items.Cast(Of String))
            Assert.IsType(Of Failed)(Page(Wizard))
            ' Failed is the last page, so Next now reads Finish.
            Assert.Equal("Finish", Wizard.Button2.Text)
        End Using
        Dim Config As New Xml.XmlDocument
        ' The config file is in the add-on folder. Each attribute of each section is read back in
        ' document order as element.attribute=value.
        Config.Load(Addon() & "config.xml")
        Dim Attributes = Config.SelectNodes("/config/*/@*").Cast(Of Xml.XmlAttribute).Select(Function(a) a.OwnerElement.Name & "." & a.Name & "=" & a.Value)
        ' The password is read separately because it is stored encrypted, so it cannot be given in
        ' the expected list as typed.
        Dim Password = Config.SelectSingleNode("/config/helmdb/@password").Value
        Assert.Equal({"licence.key=AAAA-AAAA-AAAA-AAAA-AAAA", "licence.productcode=HPPROD1010", "licence.name=Ann", "licence.company=Hosting Ltd",
                      "paths.hex=" & Addon(), "paths.helm=" & Helm, "helmdb.type=sql", "helmdb.server=.\Helm", "helmdb.database=helmdb",
                      "helmdb.username=sa", "helmdb.password=" & Password}, Attributes)
        ' This password's cipher text ends with a zero byte, which is kept.
        Assert.NotEqual("sunshine22", Password)
        ' DecryptText must give back the password exactly as it was set.
        Assert.Equal("sunshine22", Encryption.DecryptText(Password))
    End Sub
End Class

''' <summary>A feature that depends on one that no plug-in holds.</summary>
Public Class NeedsMissingFeature
    Inherits NorleVio.HelmTools.SharedIntergrator

    ''' <summary>
    ''' AddDep records hexmissing as a dependency, and nothing loaded in these tests has that ID.
    ''' </summary>
    Sub New()
        AddDep("hexmissing")
    End Sub

    ''' <summary>
    ''' ID and Title are fixed; Title is the name that CheckSelected's message shows.
    ''' </summary>
    Public Overrides ReadOnly Property ID As String = "needsmissing"
    Public Overrides ReadOnly Property Title As String = "Needs Missing"
    Protected Overrides ReadOnly Property BackupPath As String = ""

    Public Overrides Sub Install(ByVal CPPath As String)
    End Sub

    Public Overrides Sub Uninstall(ByVal CPPath As String)
    End Sub
End Class
