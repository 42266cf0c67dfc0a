Imports System.IO
Imports NorleVio.HelmTools

''' <summary>An integrator of the tests' own, calling the library's routines as a plug-in does.</summary>
Public Class Probe
    Inherits SharedIntergrator

    ''' <summary>
    ''' A public field so each test can point BackupPath at a folder of its own, or change it
    ''' between edits to turn backups on and off.
    ''' </summary>
    Public Backups As String = ""

    Public Overrides ReadOnly Property ID() As String
        Get
            Return "probe"
        End Get
    End Property

    Public Overrides ReadOnly Property Title() As String
        Get
            Return "Probe"
        End Get
    End Property

    Protected Overrides ReadOnly Property BackupPath() As String
        Get
            Return Backups
        End Get
    End Property

    Public Overrides Sub Install(ByVal CPPath As String)
    End Sub

    Public Overrides Sub Uninstall(ByVal CPPath As String)
    End Sub

    ''' <summary>
    ''' Runs SimpleIntergrate on File under CPPath and returns the whole file afterwards, so one
    ''' assertion checks the result of each edit. CPPath goes through EnsureSlash before File is
    ''' appended, and the tests pass it both with and without a trailing backslash.
    ''' </summary>
    Public Function Edit(ByVal File As String, ByVal CPPath As String, ByVal Find As String, ByVal Insert As String, Optional ByVal Uninstall As Boolean = False, Optional ByVal Before As Boolean = False, Optional ByVal NoLineBreak As Boolean = False) As String
        SimpleIntergrate(File, CPPath, Find, Insert, Uninstall, Before, NoLineBreak)
        Return IO.File.ReadAllText(EnsureSlash(CPPath) & File)
    End Function
End Class

''' <summary>NorleVio.HelmTools, and the loading and installing of its plug-ins by Setup.</summary>
Public Class LibraryTests
    <Fact>
    Public Sub SimpleIntergrate_InsertsAtEveryMatchOnceAndUninstalls()
        Dim Panel = NewHelm() & "Control Panel\"
        File.WriteAllText(Panel & "a.asp", "<BODY>x<body>")
        Dim Plugin As New Probe
        ' The first edit inserts. The same call on the next line must then change nothing, which
        ' is the "once" of the test's name.
        Plugin.Edit("a.asp", Panel, "<body>", "menu")
        ' Matching ignores case, so both tags of "<BODY>x<body>" get CRLF and "menu" after them.
        ' Each match comes back spelt as Find spells it, so the first tag is now lower case.
        Assert.Equal("<body>" & vbCrLf & "menux<body>" & vbCrLf & "menu", Plugin.Edit("a.asp", Panel, "<body>", "menu"))
        ' Uninstall takes out each CRLF and insert, but the first tag stays lower case: the
        ' original upper-case tag is not restored.
        Assert.Equal("<body>x<body>", Plugin.Edit("a.asp", Panel, "<body>", "menu", Uninstall:=True))
        ' Before puts Insert ahead of each match and NoLineBreak leaves out the CRLF. Both tags
        ' take Find's casing again, here upper case.
        Assert.Equal("top<BODY>xtop<BODY>", Plugin.Edit("a.asp", Panel, "<BODY>", "top", Before:=True, NoLineBreak:=True))
    End Sub

    <Fact>
    Public Sub Backup_KeepsEachOriginalUnderItsThemeUnlessTurnedOff()
        Dim Helm = NewHelm()
        ' A theme location as InstallLocation stores it: no trailing backslash.
        Dim Theme = Helm & "Control Panel\interfaces\default"
        ' Backups ends with a backslash. A file edited under a theme is backed up into a folder
        ' named after the theme's last folder, here default.
        Dim Plugin As New Probe With {.Backups = Helm & "backup\"}
        Plugin.Edit("POP3.asp", Theme, "<body>", "one")
        Plugin.Edit("POP3.asp", Theme, "<body>", "two")
        ' The first edit keeps the untouched file as POP3.asp. The second edit finds that backup
        ' and keeps the once-edited text beside it as POP3.asp_, without overwriting the first.
        Assert.Equal("<body><table></table></body>", File.ReadAllText(Helm & "backup\default\POP3.asp"))
        Assert.Equal("<body>" & vbCrLf & "one<table></table></body>", File.ReadAllText(Helm & "backup\default\POP3.asp_"))
        ' default.asp sits directly in the control panel folder, so its backup goes straight into
        ' backup\ with no theme folder.
        Plugin.Edit("default.asp", Helm & "Control Panel\", "<head>", "x")
        Assert.True(File.Exists(Helm & "backup\default.asp"))
        ' A single space as BackupPath turns backups off, so this edit leaves no second copy of
        ' default.asp.
        Plugin.Backups = " "
        Plugin.Edit("default.asp", Helm & "Control Panel\", "<head>", "y")
        Assert.False(File.Exists(Helm & "backup\default.asp_"))
    End Sub

    <Fact>
    Public Sub Intergrators_LoadEachByIDUninstallByKindAndReportErrors()
        Dim Helm = NewHelm()
        ' Loads the feature types from the plug-in DLL that Addon copied. Their IDs come back in
        ' no fixed order, hence the sort.
        Dim Features As New Intergrators(New FileInfo(Addon() & "pht_hex.dll"))
        Assert.Equal({"hexcore", "hexdiskspace", "hexmenu"}, Features.GetIntergrators().Cast(Of Intergrator).Select(Function(f) f.ID).OrderBy(Function(id) id))
        Features.AddAll()
        Dim Themes = {Helm & "Control Panel\interfaces\blue", Helm & "Control Panel\interfaces\default"}
        ' Install and UnInstall both take the control panel folder and the theme folders. After
        ' the two calls, every edited file must hold exactly what NewHelm wrote.
        Assert.True(Features.Install(Helm & "Control Panel\", Themes))
        Assert.True(Features.UnInstall(Helm & "Control Panel\", Themes))
        Assert.Equal("<html><head></head><body></body></html>", File.ReadAllText(Helm & "Control Panel\default.asp"))
        Assert.All(Themes, Sub(t) Assert.Equal("<body><table></table></body>", File.ReadAllText(t & "\POP3.asp")))
        Dim Installed As Boolean = True
        ' The empty theme has no POP3.asp, so installing into it fails. The library shows its
        ' error dialog, and Exit on it makes Install return False.
        Assert.Equal({"Installation Error Occured"},
                     Answering(Sub() Installed = Features.Install(Helm & "Control Panel\", {Helm & "Control Panel\interfaces\empty"}), Press("Exit")))
        Assert.False(Installed)
        ' ClearSelected empties only the selection; all three loaded features stay.
        Features.ClearSelected()
        Assert.Equal(3, Features.GetIntergrators().Count)
    End Sub
End Class
