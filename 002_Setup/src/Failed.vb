''' <summary>
''' Final setup wizard page shown when installation fails. It reports no previous or next page and
''' returns Nothing for both, so the wizard cannot move on from here. Its link label opens a support
''' web address in the default browser through Process.Start, and the GoNext event is declared only
''' to satisfy SetupPage and is not raised in this class.
''' </summary>
Public Class Failed
    Implements SetupPage

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Event GoNext As SetupPage.GoNextEventHandler Implements SetupPage.GoNext

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.vendor-support.example")
    End Sub

    Public Function GetLastPage() As System.Windows.Forms.Form Implements SetupPage.GetLastPage
        Return Nothing
    End Function

    Public Function GetNextPage() As System.Windows.Forms.Form Implements SetupPage.GetNextPage
        Return Nothing
    End Function

    Public ReadOnly Property HasLastPage() As Boolean Implements SetupPage.HasLastPage
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property HasNextPage() As Boolean Implements SetupPage.HasNextPage
        Get
            Return False
        End Get
    End Property

    Private Sub Failed_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
