' Stand-in for the installed Helm Extensions product's feature plug-in, pht_hex.dll, which is not
' here; it is also the example of a plug-in built on NorleVio.HelmTools. Its integrators change Helm's
' pages through SimpleIntergrate and keep the originals in "backup" beside the plug-in.
Imports NorleVio.HelmTools

Module Plugin
    Function PluginBackupPath() As String
        Return IO.Path.GetDirectoryName(GetType(Plugin).Assembly.Location) & "\backup\"
    End Function
End Module

''' <summary>Links the extensions' script into the control panel's start page, once.</summary>
Public Class HexCore
    Inherits SharedIntergrator

    ' Install inserts it and Uninstall takes it out again.
    Private Const Insertion As String = "<script src=""/hex/hex.js""></script>"

    Public Overrides ReadOnly Property ID() As String
        Get
            Return "hexcore"
        End Get
    End Property

    Public Overrides ReadOnly Property Title() As String
        Get
            Return "Helm Extensions Core"
        End Get
    End Property

    Protected Overrides ReadOnly Property BackupPath() As String
        Get
            Return PluginBackupPath()
        End Get
    End Property

    Public Overrides Sub Install(ByVal CPPath As String)
        Output("  ... Core into " & CPPath & "default.asp")
        SimpleIntergrate("default.asp", CPPath, "</head>", Insertion, False, True)
    End Sub

    Public Overrides Sub Uninstall(ByVal CPPath As String)
        Output("  ... Core out of " & CPPath & "default.asp")
        SimpleIntergrate("default.asp", CPPath, "</head>", Insertion, True, True)
    End Sub
End Class

''' <summary>Adds the extensions' menu to every theme's POP3 page.</summary>
Public Class HexMenu
    Inherits MainIntergrator

    ' Install inserts it and Uninstall takes it out again.
    Private Const Insertion As String = "<!-- #include virtual=""/hex/menu.asp"" -->"

    Public Overrides ReadOnly Property ID() As String
        Get
            Return "hexmenu"
        End Get
    End Property

    Public Overrides ReadOnly Property Title() As String
        Get
            Return "Extensions Menu"
        End Get
    End Property

    Protected Overrides ReadOnly Property BackupPath() As String
        Get
            Return PluginBackupPath()
        End Get
    End Property

    Public Overrides Sub Install(ByVal CPPath As String)
        Output("  ... Menu into " & CPPath)
        SimpleIntergrate("POP3.asp", CPPath, "<body>", Insertion, False)
    End Sub

    Public Overrides Sub Uninstall(ByVal CPPath As String)
        Output("  ... Menu out of " & CPPath)
        SimpleIntergrate("POP3.asp", CPPath, "<body>", Insertion, True)
    End Sub
End Class

''' <summary>Shows each mailbox's disk space on the POP3 page; it needs the core script.</summary>
Public Class HexDiskSpace
    Inherits MainIntergrator

    ' Install inserts it and Uninstall takes it out again.
    Private Const Insertion As String = "<span class=""hexdisk""></span>"

    Public Sub New()
        AddDep("hexcore")
    End Sub

    Public Overrides ReadOnly Property ID() As String
        Get
            Return "hexdiskspace"
        End Get
    End Property

    Public Overrides ReadOnly Property Title() As String
        Get
            Return "Disk Space Analyser"
        End Get
    End Property

    Protected Overrides ReadOnly Property BackupPath() As String
        Get
            Return PluginBackupPath()
        End Get
    End Property

    Public Overrides Sub Install(ByVal CPPath As String)
        Output("  ... Disk space into " & CPPath)
        SimpleIntergrate("POP3.asp", CPPath, "</table>", Insertion, False, False, True)
    End Sub

    Public Overrides Sub Uninstall(ByVal CPPath As String)
        Output("  ... Disk space out of " & CPPath)
        SimpleIntergrate("POP3.asp", CPPath, "</table>", Insertion, True, False, True)
    End Sub
End Class
