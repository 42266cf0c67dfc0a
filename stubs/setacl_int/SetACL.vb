' Stand-in for the SetACL component's interop (namespace setacl_int), which needs Windows. It changes
' no permissions: Run writes to the console the object, action, ACEs and flags that it would apply.

Public Interface SetACL
    Sub SetObject(ByVal ObjectName As String, ByVal ObjectType As Integer)
    Sub SetAction(ByVal Action As Integer)
    Sub AddACE(ByVal Trustee As String, ByVal TrusteeIsSID As Boolean, ByVal Permission As String, ByVal Inheritance As Integer, ByVal InhibitPropagation As Boolean, ByVal AccessMode As Integer, ByVal ACLType As Integer)
    Sub SetObjectFlags(ByVal DACLProtection As Integer, ByVal SACLProtection As Integer, ByVal ResetDACL As Boolean, ByVal ResetSACL As Boolean)
    Sub Run()
End Interface

Public Class SetACLClass
    Implements SetACL

    Private Lines As New List(Of String)

    Public Sub SetObject(ByVal ObjectName As String, ByVal ObjectType As Integer) Implements SetACL.SetObject
        Lines.Add(String.Format("object {0} (type {1})", ObjectName, ObjectType))
    End Sub

    Public Sub SetAction(ByVal Action As Integer) Implements SetACL.SetAction
        Lines.Add("action " & Action)
    End Sub

    ''' <summary>
    ''' TrusteeIsSID and InhibitPropagation are ignored and left out of the output, whereas SetACL
    ''' uses them to read the trustee as a SID and to stop inheritance propagating.
    ''' </summary>
    Public Sub AddACE(ByVal Trustee As String, ByVal TrusteeIsSID As Boolean, ByVal Permission As String, ByVal Inheritance As Integer, ByVal InhibitPropagation As Boolean, ByVal AccessMode As Integer, ByVal ACLType As Integer) Implements SetACL.AddACE
        Lines.Add(String.Format("ace {0}: {1}, inheritance {2}, mode {3}, acl {4}", Trustee, Permission, Inheritance, AccessMode, ACLType))
    End Sub

    Public Sub SetObjectFlags(ByVal DACLProtection As Integer, ByVal SACLProtection As Integer, ByVal ResetDACL As Boolean, ByVal ResetSACL As Boolean) Implements SetACL.SetObjectFlags
        Lines.Add(String.Format("flags dacl {0}, sacl {1}, reset {2}/{3}", DACLProtection, SACLProtection, ResetDACL, ResetSACL))
    End Sub

    Public Sub Run() Implements SetACL.Run
        Console.WriteLine("SetACL: " & String.Join("; ", Lines.ToArray()))
    End Sub
End Class
