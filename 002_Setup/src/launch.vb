' Defines the product editions offered by setup and hosts the wizard window that shows one setup
' page at a time. LoadVersions fills a caller's dictionary with one aProductVersion per edition,
' keyed by product code, and SetModules copies an edition's module names into another dictionary.
' Main keeps the shown page in CurrentPage. The Back and Next buttons, and each page's GoNext
' event, ask that page for its neighbour and pass it to ChangePage.
Imports Microsoft.Win32
Imports System.Collections.Specialized
Imports System.Security.Principal
Friend Class aProductVersion
    Private _ProductCode As String
    Private _CRC As Integer
    Private _PrivateKey As String
    Private _Name As String
    Private _Modules() As String
    Friend ReadOnly Property ProductCode() As String
        Get
            Return _ProductCode
        End Get
    End Property
    Friend ReadOnly Property Name() As String
        Get
            Return _Name
        End Get
    End Property
    Friend ReadOnly Property PrivateKey() As String
        Get
            Return _PrivateKey
        End Get
    End Property
    Friend ReadOnly Property CRC() As Integer
        Get
            Return _CRC
        End Get
    End Property
    ''' <summary>
    ''' Clears the target first, so it ends up holding only this edition's module names as keys,
    ''' each mapped to True. ListDictionary.Add throws if a name appears twice.
    ''' </summary>
    Friend Sub SetModules(ByVal List As ListDictionary)
        List.Clear()
        Dim Module_ As String
        For Each Module_ In _Modules
            List.Add(Module_, True)
        Next
    End Sub
    Private Sub New(ByVal CRC() As Integer, ByVal ProductCode As String, ByVal PrivateKey() As Integer, ByVal Name As String, ByVal Modules() As String)
        _ProductCode = ProductCode
        _Name = Name
        ' Each of the four digits is reduced by one and weighted by place, so {6, 5, 10, 10} gives
        ' 5*1000 + 4*100 + 9*10 + 9 = 5499. A digit of 11 or more would carry into the next place.
        _CRC = (CRC(0) - 1) * 1000 + (CRC(1) - 1) * 100 + (CRC(2) - 1) * 10 + (CRC(3) - 1)
        _PrivateKey = ""
        _Modules = Modules
        Dim Key As Integer
        ' Each code is lowered by Int((Key + 1) / 2), which is 0, 1, 1, 2, 2 for indexes 0 to 4,
        ' before it becomes a character. An empty array leaves _PrivateKey empty, as in every call
        ' here.
        For Key = 0 To PrivateKey.Length - 1
            _PrivateKey = _PrivateKey & Chr(PrivateKey(Key) - Int((Key + 1) / 2))
        Next
    End Sub
    ''' <summary>
    ''' Versions must not already hold these product codes, or Add throws on the duplicate key.
    ''' </summary>
    Friend Shared Sub LoadVersions(ByVal Versions As ListDictionary)

        Dim Professional As New aProductVersion(New Integer() {6, 5, 10, 10}, "HPPROD1011", New Integer() {}, "Professional Edition", New String() {"main", "defaultdocs", "php", "parent", "support", "tempurl", "space", "space_me", "space_merak", "space_imail", "space_sm", "space_mysql", "space_sql2000", "space_fb", "news"})
        Dim Merak As New aProductVersion(New Integer() {6, 5, 6, 6}, "HPPROD1012", New Integer() {}, "Standard Edition with Merak", New String() {"main", "defaultdocs", "support", "space", "space_me", "parent", "tempurl", "space_merak", "space_mysql", "space_fb"})
        Dim IMail As New aProductVersion(New Integer() {6, 5, 8, 8}, "HPPROD1014", New Integer() {}, "Standard Edition with IMail", New String() {"main", "defaultdocs", "support", "space", "space_me", "parent", "tempurl", "space_imail", "space_mysql", "space_fb"})
        Dim SM As New aProductVersion(New Integer() {6, 5, 7, 7}, "HPPROD1013", New Integer() {}, "Standard Edition with SmarterMail", New String() {"main", "defaultdocs", "support", "space", "space_me", "parent", "tempurl", "space_sm", "space_mysql", "space_fb"})

        Dim Beta As aProductVersion
        ' The same product code gets either the full module set or a reduced one, depending on the
        ' current date at the time of the call.
        If Date.Now <= New Date(2004, 11, 17) Then
            Beta = New aProductVersion(New Integer() {6, 5, 9, 9}, "HPPROD1010", New Integer() {}, "Beta Key (Valid until 17th Nov 2004)", New String() {"main", "defaultdocs", "php", "parent", "support", "tempurl", "space", "space_me", "space_merak", "space_imail", "space_sm", "space_mysql", "space_sql2000", "space_fb", "news", "forward"})
        Else
            Beta = New aProductVersion(New Integer() {6, 5, 9, 9}, "HPPROD1010", New Integer() {}, "Freeware Edition", New String() {"main", "support", "space", "space_me"})
        End If

        Versions.Add(Professional.ProductCode, Professional)
        Versions.Add(IMail.ProductCode, IMail)
        Versions.Add(Merak.ProductCode, Merak)
        Versions.Add(SM.ProductCode, SM)
        Versions.Add(Beta.ProductCode, Beta)

    End Sub
    Public Overrides Function ToString() As String
        Return _Name
    End Function
End Class
Partial Public Class Main

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Nothing until Main_Load shows the first page. Back and Next cast it to SetupPage.
    ''' </summary>
    Private CurrentPage As Form

#Region " Events "


    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Initialise the setup to the welcome page
        ChangePage(New Welcome)
    End Sub
    Public Sub ChangePage(ByVal NewPage As Form)
        ' A Form can be added to another control's collection only once TopLevel is False. Copying
        ' PagePanel's size and location makes the page cover that panel.
        NewPage.TopLevel = False
        NewPage.Visible = True
        NewPage.Size = PagePanel.Size
        NewPage.Location = PagePanel.Location
        Me.SuspendLayout()
        If Not CurrentPage Is Nothing Then
            Me.Controls.Remove(CurrentPage)
        End If
        Me.Controls.Add(NewPage)
        ' Throws InvalidCastException if the page is not a SetupPage.
        Dim NewPageAsSetup As SetupPage = CType(NewPage, SetupPage)
        Button1.Enabled = NewPageAsSetup.HasLastPage
        Button2.Enabled = True


        ' On a last page, a RunSetupPage leaves Next disabled, while any other page relabels it
        ' Finish, which Button2_Click treats as exit.
        If Not NewPageAsSetup.HasNextPage Then
            If TypeOf NewPage Is RunSetupPage Then
                Button2.Enabled = False
            Else
                Button2.Text = "Finish"
            End If
        Else
            Button2.Text = "Next"
        End If

        ' Lets the page advance the wizard itself by raising GoNext.
        AddHandler NewPageAsSetup.GoNext, AddressOf GoNext
        Me.ResumeLayout()
        NewPage.Show()
        CurrentPage = NewPage

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' The caption doubles as state. End stops the application at once, so the OnClosing
        ' confirmation is not shown.
        If Button2.Text = "Finish" Then End
        GoNext()
    End Sub
    Public Sub GoNext()

        Dim CurrentPageAsSetup As SetupPage = CType(CurrentPage, SetupPage)
        Me.ChangePage(CurrentPageAsSetup.GetNextPage)
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim CurrentPageAsSetup As SetupPage = CType(CurrentPage, SetupPage)
        Me.ChangePage(CurrentPageAsSetup.GetLastPage)
    End Sub

    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        ' Only a Yes answer lets the window close.
        If MsgBox("Are you sure you want to exit?", MsgBoxStyle.YesNo, "Helm Extensions Setup") = MsgBoxResult.Yes Then
            e.Cancel = False
        Else
            e.Cancel = True
        End If
    End Sub
#End Region

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

        ' Shows the value returned by RunSetup.GetAdminGroupName in a message box.
        MsgBox(RunSetup.GetAdminGroupName)
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub
End Class
