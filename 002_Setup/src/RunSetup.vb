' Performs a product install, step by step, from values held in InstallData and logs each step to
' a ListBox supplied by the caller. Run is the only public entry point. It stores the ListBox in
' WriteTo, then writes an XML config file and folder permissions, sets registry values, rebuilds a
' COM+ application with its roles and components, replaces two scheduled tasks, runs the
' integrators, creates the database through a registered component and runs the main task once.
' Output uses WriteTo for every step, so Run must set it before anything else logs.
' GetAdminGroupName and NameOfSid use advapi32 to find the local name of the built-in
' Administrators group, which is used for role membership and folder permissions.
Imports System.EnterpriseServices
Imports System.Runtime.InteropServices
Imports TaskScheduler
Imports Microsoft.Win32

Public Class RunSetup

    ''' <summary>
    ''' Set by Run and read by Output; it is Nothing until Run is called, so Output cannot be used
    ''' before then.
    ''' </summary>
    Private WriteTo As System.Windows.Forms.ListBox


    ' =========================
    ' PUBLIC FUNCTIONS & SUBS

    Public Function Run(ByVal WriteTo As System.Windows.Forms.ListBox) As Boolean
        ' Any exception from a step stops the sequence at that point, shows ExceptionDisplay and
        ' returns False; steps already done are not undone.
        Try
            ' Run each module
            Me.WriteTo = WriteTo

            ' Path is used with a plain append, so it is expected to end in a backslash; for
            ' example, C:\Hex\ gives C:\Hex\config.xml.
            CreateConfigFile(InstallData.GetData("Path") & "config.xml")
            Registry()
            ' Unregister runs before Register so that an existing COM+ application is removed and
            ' rebuilt from scratch.
            UnregisterDLL()
            RegisterDLL()
            CreateScheduledTask_Disk()
            CreateScheduledTask_Main()
            Intergrate()
            ' Database creates its object by ProgID, so it needs RegisterDLL to have run; RunTask
            ' comes last so the task starts against a finished install.
            Database()
            RunTask()
            Output("Setup Complete. Tidying Up")
            Return True
        Catch ex As Exception
            Dim exd As New ExceptionDisplay(ex)
            exd.ShowDialog()
            Return False
        End Try
    End Function

    ' =================================
    ' PRIVATE FUNCTIONS AND SUBROUTINES
#Region " PUBLIC: WINDOWS CONSTANTS & STRUCTURES "
    Public Const NERR_Success As Short = 0
    Public Const SECURITY_WORLD_SID_AUTHORITY As Short = 1
    ''' <summary>
    ''' Used with the two Integer RIDs below to build the built-in Administrators SID, S-1-5-32-544,
    ''' in GetAdminGroupName.
    ''' </summary>
    Public Const SECURITY_NT_AUTHORITY As Short = 5
    Public Const SECURITY_BUILTIN_DOMAIN_RID As Integer = 32
    Public Const DOMAIN_ALIAS_RID_ADMINS As Integer = 544
    Public Const DOMAIN_ALIAS_RID_USERS As Integer = 545
    Public Const SECURITY_LOCAL_SYSTEM_RID As Short = 18
    Public Const SECURITY_WORLD_RID As Short = 0
    Public Const DOMAIN_USER_RID_ADMIN As Short = 500
    Public Const DOMAIN_USER_RID_GUEST As Short = 501
    Public Const DOMAIN_GROUP_RID_ADMINS As Short = 512

    ' 'GetWindowsDirectory' retrieves the path of the Windows directory
    Private Declare Function GetWindowsDirectory Lib "kernel32.dll" Alias "GetWindowsDirectoryA" _
        (ByVal lpBuffer As String, ByVal nSize As Long) As Long

    ' ' PInvoke signatures for the advapi32.dll functions.
    Structure SID_IDENTIFIER_AUTHORITY
        ''' <summary>
        ''' Marshalled inline as six bytes; the authority value goes in the last byte, so index 5
        ''' holds it.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6), VBFixedArray(6)> Public Value() As Byte

        Public Sub Initialize()
            ' The array must be allocated before any element is written, so callers call this
            ' first, as GetAdminGroupName does.
            ReDim Value(6)
        End Sub
    End Structure
    ''' <summary>
    ''' Builds a SID from the authority and the first nSubAuthorityCount sub-authorities and returns
    ''' its address in lpPSid; that SID must be released with FreeSid.
    ''' </summary>
    Declare Function AllocateAndInitializeSid Lib "advapi32.dll" ( _
        ByRef pIdentifierAuthority As SID_IDENTIFIER_AUTHORITY, _
        ByVal nSubAuthorityCount As Byte, _
        ByVal nSubAuthority0 As Integer, _
        ByVal nSubAuthority1 As Integer, _
        ByVal nSubAuthority2 As Integer, _
        ByVal nSubAuthority3 As Integer, _
        ByVal nSubAuthority4 As Integer, _
        ByVal nSubAuthority5 As Integer, _
        ByVal nSubAuthority6 As Integer, _
        ByVal nSubAuthority7 As Integer, _
        ByRef lpPSid As Integer) As Integer
    Declare Sub FreeSid Lib "advapi32.dll" (ByVal pSid As Integer)
    ''' <summary>
    ''' Fills the ANSI buffers Name and ReferencedDomainName with the account for Sid; the ByRef
    ''' counts give the buffer sizes on input.
    ''' </summary>
    Declare Function LookupAccountSid Lib "advapi32.dll" Alias "LookupAccountSidA" ( _
        ByVal lpSystemName As String, _
        ByVal Sid As Integer, _
        ByVal Name As String, _
        ByRef cbName As Integer, _
        ByVal ReferencedDomainName As String, _
        ByRef cbReferencedDomainName As Integer, _
        ByRef peUse As Short) As Integer
    Private Declare Function InitializeSid Lib "advapi32.dll" (ByVal Sid As Integer, ByVal pIndentifierAuthority As Integer, ByVal nSubAuthorityCount As Byte) As Integer
    Private Declare Function GetSidSubAuthority Lib "advapi32.dll" (ByVal Sid As Integer, ByVal nSubAuthority As Integer) As Integer
    Private Declare Function GetSidSubAuthorityCount Lib "advapi32.dll" (ByVal Sid As Integer) As Integer
    Private Declare Function GetSidIdentifierAuthority Lib "advapi32.dll" (ByVal Sid As Integer) As Integer
    Private Declare Function GetSidLengthRequired Lib "advapi32.dll" (ByVal nSubAuthorityCount As Byte) As Integer
#End Region


#Region " PRIVATE: WINDOWS CONSTANTS & STRUCTURES "
    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef hpvDest As Object, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
    Private Declare Sub CopyDWORDFromPtr Lib "kernel32" Alias "RtlMoveMemory" (ByVal hpvDest As Integer, ByVal hpvSource As Integer, ByVal cbCopy As Integer)
    Private Declare Sub CopyDWORD Lib "kernel32" Alias "RtlMoveMemory" (ByVal hpvDest As Integer, ByRef hpvSource As Integer, ByVal cbCopy As Integer)
#End Region

#Region " PRIVATE: MEMORY MANAGEMENT "
    Private Declare Function GetProcessHeap Lib "kernel32" () As Integer
    Private Declare Function HeapAlloc Lib "kernel32" (ByVal hHeap As Integer, ByVal dwFlags As Integer, ByVal dwBytes As Integer) As Integer
    Private Declare Function HeapFree Lib "kernel32" (ByVal hHeap As Integer, ByVal dwFlags As Integer, ByVal lpMem As Integer) As Integer
#End Region

#Region " USER/GROUP & USER LEVELS "
    Private Declare Function NetUserModalsGet Lib "netapi32" (ByVal serverName As Integer, ByVal level As Integer, ByRef BufPtr As Integer) As Integer

    Structure USER_MODALS_INFO_2
        Dim usrmod2_domain_name As Integer
        Dim usrmod2_domain_id As Integer
    End Structure

    Private Declare Function NetApiBufferFree Lib "netapi32" (ByVal Buffer As Integer) As Integer
#End Region

    Private Sub Database()
        Output("Create Database")
        ' Late-bound: the object is found by ProgID, so the component must already be registered
        ' by RegisterDLL.
        Dim obj = CreateObject("NorleVio.Hex.SystemFunctions")
        obj.CreateDatabaseStructure()
    End Sub
    Private Sub RunTask()
        Output("Running Scheduled Task for First Time")
        Dim prc As Process
        ' Blocks until the task process ends; Output is not called meanwhile, so the list does not
        ' change while it runs.
        prc = Process.Start(InstallData.GetData("path") & "hextask.exe", "firstrun")
        prc.WaitForExit()
    End Sub
    Private Sub UnregisterDLL()
        Output("Unregistering Hex COM+ Application")
        ' Each call has its own empty Catch, so a missing application, as on a first install,
        ' doesn't stop setup, and a failed stop still lets the delete run.
        Try
            Output("  ... Stop COM+ Application")
            COMPlus.StopComPlusApplication("Helm Extensions", "")
        Catch
        End Try
        Try
            Output("  ... Remove COM+ Application")
            COMPlus.DelComPlusApplication("Helm Extensions", "")
        Catch
        End Try

    End Sub
    Private Sub RegisterDLL()
        Output("Registering Hex COM+ Application")

        Output("  ... Adding COM+ Application")
        ' Creates the empty application; the roles must exist before members or components can be
        ' tied to them.
        COMPlus.AddComPlusApplication("Helm Extensions", "COM+ Application for Helm Extensions, developed by NorleVio. www.vendor.example", "")

        Output("  ... Adding Roles")
        Output("      ... Control Panel")
        COMPlus.AddComPlusAppRole("Helm Extensions", "Control Panel", "")
        Output("      ... System")
        COMPlus.AddComPlusAppRole("Helm Extensions", "System", "")

        Output("  ... Adding Users to Roles")
        Output("      ... HELM_WEB to Control Panel")
        COMPlus.AddComPlusAppRoleMember("Helm Extensions", "Control Panel", "HELM_WEB", "")
        Output("      ... Administrators to System")
        ' The group name is looked up from its SID rather than written as text, since the local
        ' name of the Administrators group depends on the Windows language.
        COMPlus.AddComPlusAppRoleMember("Helm Extensions", "System", GetAdminGroupName, "")

        Output("  ... Registering all Components")
        With New RegistrationHelper
            ' Installs the serviced components of hex.dll into the application made above,
            ' creating the application only if it is missing, and writes the type library to
            ' hex.tlb; the components must exist before the role assignments below.
            .InstallAssembly(InstallData.GetData("path") & "hex.dll", "Helm Extensions", InstallData.GetData("path") & "hex.tlb", InstallationFlags.FindOrCreateTargetApplication)
        End With

        Output("  ... Adding Roles to Components")
        Output("      ... Control Panel & System for Hex.Main")
        ' Every component except SystemFunctions gets both roles; SystemFunctions gets only
        ' System, so members of Control Panel are not given it.
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.Main", "Control Panel")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.Main", "System")
        Output("      ... Control Panel & System for Hex.DiskSpace")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.DiskSpace", "Control Panel")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.DiskSpace", "System")
        Output("      ... Control Panel & System for Hex.ParentPaths")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.ParentPaths", "Control Panel")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.ParentPaths", "System")
        Output("      ... Control Panel & System for Hex.PHPChanger")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.PHPChanger", "Control Panel")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.PHPChanger", "System")
        Output("      ... Control Panel & System for Hex.Misc")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.Misc", "Control Panel")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.Misc", "System")
        Output("      ... Control Panel & System for Hex.Newsletter")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.Newsletter", "Control Panel")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.Newsletter", "System")
        Output("      ... Control Panel & System for Hex.Reports")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.Reports", "Control Panel")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.Reports", "System")
        Output("      ... Control Panel & System for Hex.LogFiles")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.LogFiles", "Control Panel")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.LogFiles", "System")
        Output("      ... Control Panel & System for Hex.Forwards")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.Forwards", "Control Panel")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.Forwards", "System")
        Output("      ... System for Hex.SystemFunctions")
        COMPlus.AddRoleToComponent("Helm Extensions", "NorleVio.Hex.SystemFunctions", "System")

    End Sub
    Private Sub Registry()
        Output("Create Registry Entries")
        ' Opened writable; CreateSubKey opens a key that already exists, so re-running setup
        ' overwrites both values.
        With Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
            With .CreateSubKey("NorleVio").CreateSubKey("Helm Extensions")
                Output("    ... HKEY_LOCAL_MACHINE\SOFTWARE\NorleVio\Helm Extensions\Location")
                .SetValue("Location", InstallData.GetData("Path"))
                Output("    ... HKEY_LOCAL_MACHINE\SOFTWARE\NorleVio\Helm Extensions\Version")
                .SetValue("Version", "1.1.3")
            End With
        End With
    End Sub
    Private Sub CreateScheduledTask_Disk()

        Output("Create Disk Space Analyser Scheduled Task")
        With New ScheduledTasks
            ' An existing task with this name is deleted first, so re-running setup replaces it
            ' instead of meeting the old one.
            If Array.IndexOf(.GetTaskNames, "HEX Disk Space Analyser.job") > -1 Then
                .DeleteTask("HEX Disk Space Analyser.job")
            End If

            With .CreateTask("HEX Disk Space Analyser.job")
                ' The task runs under the admin account entered during setup, and the password is
                ' handed to the scheduler with the task.
                .SetAccountInformation(InstallData.GetData("AdminUsername"), InstallData.GetData("AdminPassword"))
                Dim myTrig As TaskScheduler.DailyTrigger
                ' Fires once a day at 6:30.
                myTrig = New TaskScheduler.DailyTrigger(6, 30)
                .Triggers.Add(myTrig)
                .ApplicationName = InstallData.GetData("path") & "HexDisk.exe"
                .Save()
            End With
        End With

    End Sub
    Private Sub CreateScheduledTask_Main()

        Output("Create Main Hex Scheduled Task")
        With New ScheduledTasks
            If Array.IndexOf(.GetTaskNames, "HEX Scheduled Task.job") > -1 Then
                .DeleteTask("HEX Scheduled Task.job")
            End If

            With .CreateTask("HEX Scheduled Task.job")
                .SetAccountInformation(InstallData.GetData("AdminUsername"), InstallData.GetData("AdminPassword"))
                Dim myTrig As TaskScheduler.DailyTrigger
                myTrig = New TaskScheduler.DailyTrigger(4, 15)
                ' Starting at 4:15, the trigger repeats every 30 minutes over 1440 minutes, a full
                ' day, so the task runs 48 times a day.
                myTrig.DurationMinutes = 1440
                myTrig.IntervalMinutes = 30
                .Triggers.Add(myTrig)
                .ApplicationName = InstallData.GetData("path") & "HexTask.exe"
                .Save()
            End With
        End With

    End Sub
    Private Sub CreateConfigFile(ByVal Filename As String)
        Output("Create Config File")

        Dim xmlDoc As New Xml.XmlDocument
        ' Starts from an empty config root; the three elements are built separately and appended
        ' at the end, so Save writes the file only once all three are complete.
        xmlDoc.LoadXml("<config />")

        Output("   ... Licence")
        Dim xmlLicence As Xml.XmlElement
        xmlLicence = xmlDoc.CreateElement("licence")
        xmlLicence.SetAttribute("key", InstallData.GetData("key"))
        xmlLicence.SetAttribute("productcode", InstallData.GetData("productcode"))
        xmlLicence.SetAttribute("name", InstallData.GetData("licname"))
        xmlLicence.SetAttribute("company", InstallData.GetData("liccompany"))

        Output("   ... Paths")
        Dim xmlPath As Xml.XmlElement
        xmlPath = xmlDoc.CreateElement("paths")
        xmlPath.SetAttribute("hex", InstallData.GetData("Path"))
        xmlPath.SetAttribute("helm", InstallData.GetData("HelmPath"))

        Output("   ... Database")
        Dim xmlDatabase As Xml.XmlElement
        xmlDatabase = xmlDoc.CreateElement("helmdb")
        xmlDatabase.SetAttribute("type", InstallData.GetData("HelmDBType"))
        xmlDatabase.SetAttribute("server", InstallData.GetData("HelmDBServer"))
        xmlDatabase.SetAttribute("database", InstallData.GetData("HelmDBDatabase"))
        xmlDatabase.SetAttribute("username", InstallData.GetData("HelmDBUsername"))
        ' Only the database password goes through Encryption.EncryptText before it is stored; the
        ' licence values are written as given.
        xmlDatabase.SetAttribute("password", Encryption.EncryptText(InstallData.GetData("HelmDBPassword")))


        Output("Save Config File")
        xmlDoc.DocumentElement.AppendChild(xmlLicence)
        xmlDoc.DocumentElement.AppendChild(xmlPath)
        xmlDoc.DocumentElement.AppendChild(xmlDatabase)
        ' Save overwrites any config.xml already at Filename.
        xmlDoc.Save(Filename)

        Output("Set Permissions on Program Files & Config")
        Dim ACLObj As setacl_int.SetACL

        ACLObj = New setacl_int.SetACLClass()
        ' SetACL is given the folder without a trailing backslash, hence StripSlash.
        ACLObj.SetObject(StripSlash(InstallData.GetData("Path")), 1) ' 1 = Files/Folders (se_file_object)
        ACLObj.SetAction(1)
        Output("   ... Administrators")
        ' Each AddACE grants full access to one account; nothing is applied until Run.
        ACLObj.AddACE(GetAdminGroupName, False, "full", 0, False, 1, 1)
        Output("   ... System")
        ACLObj.AddACE("SYSTEM", False, "full", 0, False, 1, 1)
        Output("   ... Helm_Web")
        ACLObj.AddACE("HELM_WEB", False, "full", 0, False, 1, 1)
        ACLObj.Run()

        ' A new SetACL object runs a second, separate pass on the same folder with its own action
        ' and object flags, after the grants above have been applied.
        ACLObj = New setacl_int.SetACLClass()
        ACLObj.SetObject(StripSlash(InstallData.GetData("Path")), 1) ' 1 = Files/Folders (se_file_object)
        ACLObj.SetAction(64)
        ACLObj.SetObjectFlags(4, 0, False, False)
        ACLObj.Run()

    End Sub
    Private Function StripSlash(ByVal Text As String) As String
        ' Example: C:/Hex/ becomes C:\Hex\ and then C:\Hex; C:\\Hex\\ collapses to C:\Hex\ and
        ' also ends as C:\Hex.
        Text = Text.Replace("/", "\")
        Text = Text.Replace("\\", "\")
        ' Only one trailing backslash is removed; an empty string fails the check and is returned
        ' as it is.
        If Right(Text, 1) = "\" Then
            Return Left(Text, Len(Text) - 1)
        Else
            Return Text
        End If
    End Function
    Private Sub Output(ByVal Text As String)
        Me.WriteTo.Items.Add(Text)
        ' Selecting the newest item scrolls the list to it, and DoEvents lets the form repaint
        ' while the long synchronous steps run on the UI thread.
        Me.WriteTo.SelectedIndex = (Me.WriteTo.Items.Count - 1)
        Windows.Forms.Application.DoEvents()
    End Sub
    Private Sub Intergrate()
        With InstallData.Intergrators
            ' Routes the integrators' progress messages into the same list through Output.
            AddHandler .OutputText, New Intergrators.OutputTextEventHandler(AddressOf Output)
            ' HelmPath is appended to directly, so it should end in a backslash; Locs is passed
            ' through unchanged.
            .Install(InstallData.GetData("HelmPath") & "Control Panel\", InstallData.Locs)
        End With
    End Sub

    Private Function EnsureSlash(ByVal Text As String) As String
        Text = Trim(Text)
        Text = Text.Replace("/", "\")
        If Right(Text, 1) <> "\" Then
            Text = Text & "\"
        End If
        Return Text
    End Function
    Public Shared Function NameOfSid(ByVal lSid As Integer) As String
        Dim lSysNameLen As Integer
        Dim lDomainNameLen As Integer
        Dim sDomainName As String

        Dim eUse As Short
        Dim lRetVal As Integer

        Dim sName As String
        Dim sSysName As String

        ' The 255-character buffers are filled with spaces, and LookupAccountSid writes into them
        ' in place; for example, "Administrators" followed by a null char is cut at position 15
        ' down to its 14 characters.
        sName = Space$(255)
        sDomainName = Space$(255)

        lDomainNameLen = 255
        lSysNameLen = 255

        ' A null system name makes the lookup run on the local machine.
        sSysName = vbNullString
        lRetVal = LookupAccountSid(sSysName, _
                                   lSid, _
                                   sName, _
                                   lDomainNameLen, _
                                   sDomainName, _
                                   lSysNameLen, _
                                   eUse)
        ' The name ends at the terminator; the rest of the buffer is padding.
        NameOfSid = Left(sName, InStr(sName & vbNullChar, vbNullChar) - 1)
    End Function
    Public Shared Function GetAdminGroupName() As String
        Dim lSid As Integer, lRes As Integer, p As RunSetup.SID_IDENTIFIER_AUTHORITY

        p.Initialize()
        ' Sets the authority to {0,0,0,0,0,5}, the NT authority, with the value in the last byte.
        p.Value(5) = CByte(RunSetup.SECURITY_NT_AUTHORITY)

        ' Two sub-authorities, 32 and 544, give S-1-5-32-544; the remaining six arguments are
        ' ignored.
        lRes = AllocateAndInitializeSid(p, 2, RunSetup.SECURITY_BUILTIN_DOMAIN_RID, _
                RunSetup.DOMAIN_ALIAS_RID_ADMINS, 0, 0, 0, 0, 0, 0, lSid)

        GetAdminGroupName = NameOfSid(lSid)
        ' The name has already been copied into a string, so the SID is freed right after the
        ' lookup.
        FreeSid(lSid)

    End Function

End Class
