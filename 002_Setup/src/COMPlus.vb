' Manages COM+ applications through the COMAdmin catalog, created late-bound with CreateObject, so
' every catalog call is resolved at run time on an Object. Each routine creates its own catalog,
' connects to a server, populates the "Applications" collection and searches it by name before
' changing anything. Child collections (roles, users in a role, components, roles for a component)
' are opened from their parent collection with the parent item's Key. Edits reach the catalog only
' when SaveChanges is called on the collection that was edited. The Boolean functions return False
' for a duplicate, for a name not found and for a collection that refuses the change, so callers
' cannot tell these apart.
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility

Module COMPlus

#Region "COMPlus Application Processing"

    ''' <summary>
    ''' Returns False without change if an application of that name already exists or the collection
    ''' refuses additions. Otherwise it adds the application, sets its properties, saves and returns
    ''' True.
    ''' </summary>
    Public Function AddComPlusApplication(ByVal applicationName As String, ByVal AppDesc As String, ByVal serverName As String) As Boolean
        Dim i As Integer
        Dim Catalog As Object = CreateObject("COMAdmin.COMAdminCatalog")
        Catalog.Connect(serverName)
        Dim apps As Object = Catalog.GetCollection("Applications")
        Dim appParent As Object
        apps.Populate()

        ' The duplicate scan runs only inside this branch, so a collection with AddEnabled false
        ' returns False without looking at names.
        If (apps.AddEnabled) Then
            For i = 0 To apps.Count - 1
                If applicationName = apps.Item(i).Name.ToString Then Return False
            Next
            appParent = apps.Add

            appParent.Value("Name") = applicationName
            appParent.Value("Description") = AppDesc
            appParent.Value("AccessChecksLevel") = 1 'COMAdminAccessChecksApplicationComponentLevel

            appParent.Value("Activation") = 1 'COMAdmin.COMAdminApplicationActivationLocal
            appParent.Value("Authentication") = 4 'COMAdmin.COMAdminAuthenticationPacket
            appParent.Value("CreatedBy") = "NorleVio"
            appParent.Value("ImpersonationLevel") = 3 'COMAdmin.COMAdminImpersonationLevelImpersonate
            ' The application's run identity and password are whatever InstallData holds under
            ' these two keys, so the process runs as that account.
            appParent.Value("Identity") = InstallData.GetData("AdminUsername")
            appParent.Value("Password") = InstallData.GetData("AdminPassword")
            ' The property assignments above are held on the new item and are written to the
            ' catalog only here.
            apps.SaveChanges()
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Starts the named application on the given server, using a fresh catalog connection.
    ''' </summary>
    Public Sub StartComPlusApplication(ByVal applicationName As String, ByVal serverName As String)
        Dim Catalog As Object = CreateObject("COMAdmin.COMAdminCatalog")
        Catalog.Connect(serverName)
        Catalog.StartApplication(applicationName)
    End Sub
    ''' <summary>
    ''' Shuts down the named application on the given server, mirroring StartComPlusApplication.
    ''' </summary>
    Public Sub StopComPlusApplication(ByVal applicationName As String, ByVal serverName As String)
        Dim Catalog As Object = CreateObject("COMAdmin.COMAdminCatalog")
        Catalog.Connect(serverName)
        Catalog.ShutdownApplication(applicationName)
    End Sub
    ''' <summary>
    ''' Returns True only after adding the role. It returns False if the role already exists or no
    ''' application matches. If additions are refused, the loop moves on to any further application
    ''' with the same name.
    ''' </summary>
    Public Function AddComPlusAppRole(ByVal applicationName As String, ByVal roleName As String, ByVal serverName As String) As Boolean
        ' Add a role to an existing application
        Dim Catalog As Object = CreateObject("COMAdmin.COMAdminCatalog")
        Catalog.Connect(serverName)
        Dim apps As Object = Catalog.GetCollection("Applications")
        Dim app As Object
        Dim rolesfor As Object
        Dim role As Object
        apps.Populate()

        For Each app In apps
            If applicationName = app.Name.ToString Then
                ' The Roles collection belongs to this application through its Key, and it must be
                ' populated before the loop below can see existing roles.
                rolesfor = apps.GetCollection("Roles", app.Key)
                rolesfor.Populate()

                For Each role In rolesfor
                    If roleName = role.Name.ToString Then Return False
                Next

                If (rolesfor.AddEnabled) Then
                    Dim roleParent As Object = rolesfor.Add
                    roleParent.Value("Name") = roleName
                    rolesfor.SaveChanges()
                    Return True
                End If
            End If
        Next
        Return False

    End Function
    ''' <summary>
    ''' Walks from application to role to UsersInRole. It returns False if the application or role
    ''' is missing, if the member is already present, or if additions are refused.
    ''' </summary>
    Public Function AddComPlusAppRoleMember(ByVal applicationName As String, ByVal roleName As String, ByVal memberName As String, _
                                            ByVal serverName As String) As Boolean
        ' Add to the role...
        Dim Catalog As Object = CreateObject("COMAdmin.COMAdminCatalog")
        Catalog.Connect(serverName)
        Dim apps As Object = Catalog.GetCollection("Applications")
        Dim app As Object
        Dim rolesfor As Object
        Dim usersFor As Object
        Dim role As Object
        Dim member As Object
        apps.Populate()

        For Each app In apps
            If applicationName = app.Name.ToString Then
                rolesfor = apps.GetCollection("Roles", app.Key)
                rolesfor.Populate()

                For Each role In rolesfor

                    If roleName = role.Name.ToString Then
                        ' UsersInRole is keyed by the role item's Key, one level below the Roles
                        ' collection.
                        usersFor = rolesfor.GetCollection("UsersInRole", role.Key)
                        usersFor.Populate()

                        For Each member In usersFor
                            If memberName = member.Name.ToString Then Return False
                        Next

                        If (usersFor.AddEnabled) Then
                            Dim adder As Object = usersFor.Add
                            adder.Value("User") = memberName
                            usersFor.SaveChanges()
                            Return True
                        End If
                    End If
                Next
            End If
        Next
        Return False

    End Function
    Public Function DelComPlusApplication(ByVal applicationName As String, ByVal serverName As String) As Boolean


        ' Delete an application
        Dim i As Integer
        Dim app As Object
        Dim Catalog As Object = CreateObject("COMAdmin.COMAdminCatalog")
        Catalog.Connect(serverName)
        Dim apps As Object = Catalog.GetCollection("Applications")
        apps.Populate()

        ' When removal is disabled, the result is False even if the application exists.
        If apps.RemoveEnabled Then
            For i = 0 To apps.Count - 1
                app = apps.Item(i)
                If applicationName = app.Name.ToString Then
                    ' The function saves and returns straight after removing index i, so the loop
                    ' never goes on over indexes shifted by the removal.
                    apps.Remove(i)
                    apps.SaveChanges()
                    Return True
                End If
            Next
        End If
        Return False
    End Function

#End Region

    ''' <summary>
    ''' Unlike the other members, this one takes no server name, returns no result and adds the role
    ''' without checking whether it is already assigned.
    ''' </summary>
    Public Sub AddRoleToComponent(ByVal AppName As Object, ByVal ComponentName As Object, ByVal RoleName As Object)
        'Get all of the components in the app:
        Dim Catalog As Object = CreateObject("COMAdmin.COMAdminCatalog")
        Catalog.Connect("")
        Dim apps As Object = Catalog.GetCollection("Applications")
        Dim app As Object
        Dim comp As Object
        apps.Populate()
        Dim compsFor As Object
        For Each app In apps
            If AppName = app.Name.ToString Then
                compsFor = apps.GetCollection("Components", app.Key)
                compsFor.Populate()

                For Each comp In compsFor
                    If ComponentName = comp.Name.ToString Then ' Found the component
                        ' Add RoleName as a role of ComponentName:
                        Dim rolesForComp As Object = compsFor.GetCollection("RolesForComponent", comp.Key)
                        Dim role As Object = rolesForComp.Add
                        role.Value("Name") = RoleName
                        rolesForComp.SaveChanges()
                        Exit For ' each
                    End If
                Next
                ' Leaves the application loop after the first application whose name matches,
                ' whether or not the component was found.
                Exit For ' each
            End If
        Next
    End Sub



End Module
