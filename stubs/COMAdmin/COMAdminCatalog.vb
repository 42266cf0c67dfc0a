' Stand-in for the COM+ catalog (ProgId COMAdmin.COMAdminCatalog), which needs Windows. CreateObject
' finds it by its full name. One in-process catalog of applications, roles, role members, components
' and component roles, kept across CreateObject calls: what SaveChanges saved is what a later Populate
' reads.

Public Class COMAdminCatalog
    Private Shared Running As New List(Of String)

    Public Sub Connect(ByVal ServerName As String)
    End Sub

    Public Function GetCollection(ByVal Name As String) As CatalogCollection
        Return New CatalogCollection(Name, "")
    End Function

    Public Sub StartApplication(ByVal Name As String)
        If Not Running.Contains(Name) Then Running.Add(Name)
    End Sub

    Public Sub ShutdownApplication(ByVal Name As String)
        Running.Remove(Name)
    End Sub
End Class

''' <summary>A collection of the catalog, read by Populate and written by SaveChanges.</summary>
Public Class CatalogCollection
    Implements IEnumerable

    Private Shared Saved As New Dictionary(Of String, List(Of CatalogObject))
    Private _Path As String
    Private _NameProperty As String
    Private Items As New List(Of CatalogObject)
    Private Added As New List(Of CatalogObject)
    Private Removed As New List(Of CatalogObject)

    Friend Sub New(ByVal Name As String, ByVal ParentKey As String)
        _Path = ParentKey & "\" & Name
        ' Members of a role are named by their User property; everything else by Name.
        _NameProperty = If(Name = "UsersInRole", "User", "Name")
    End Sub

    Private Function Store() As List(Of CatalogObject)
        If Not Saved.ContainsKey(_Path) Then Saved(_Path) = New List(Of CatalogObject)
        Return Saved(_Path)
    End Function

    Public Sub Populate()
        Items = New List(Of CatalogObject)(Store())
        Added.Clear()
        Removed.Clear()
    End Sub

    Public ReadOnly Property Count() As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Index As Integer) As CatalogObject
        Get
            Return Items(Index)
        End Get
    End Property

    Public ReadOnly Property AddEnabled() As Boolean
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property RemoveEnabled() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Function Add() As CatalogObject
        Dim NewItem As New CatalogObject(_NameProperty)
        Items.Add(NewItem)
        Added.Add(NewItem)
        Return NewItem
    End Function

    Public Sub Remove(ByVal Index As Integer)
        Removed.Add(Items(Index))
        Items.RemoveAt(Index)
    End Sub

    Public Function SaveChanges() As Integer
        Dim Changes As Integer = Added.Count + Removed.Count
        Store().AddRange(Added)
        Store().RemoveAll(AddressOf Removed.Contains)
        Added.Clear()
        Removed.Clear()
        Return Changes
    End Function

    Public Function GetCollection(ByVal Name As String, ByVal Key As String) As CatalogCollection
        Return New CatalogCollection(Name, _Path & "\" & Key)
    End Function

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Items.GetEnumerator()
    End Function
End Class

''' <summary>An item of a collection: its properties by name, and a key of its own.</summary>
Public Class CatalogObject
    Private Values As New Dictionary(Of String, Object)
    Private _NameProperty As String
    Public ReadOnly Key As String = Guid.NewGuid().ToString("B")

    Friend Sub New(ByVal NameProperty As String)
        _NameProperty = NameProperty
    End Sub

    Public Property Value(ByVal Name As String) As Object
        Get
            Return Values(Name)
        End Get
        Set(ByVal NewValue As Object)
            Values(Name) = NewValue
        End Set
    End Property

    Public ReadOnly Property Name() As Object
        Get
            Return Values(_NameProperty)
        End Get
    End Property
End Class
