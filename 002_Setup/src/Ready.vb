''' <summary>
''' A setup-wizard page that keeps the form it was opened from so GetLastPage can return it, and
''' reports that both back and next are always available. Moving forward builds a fresh RunSetupPage
''' without passing this page to it, so that page gets no reference back here.
''' </summary>
Public Class Ready
    Implements SetupPage

	Public Sub New(LastPage As Form)
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

		Me.LastPage = LastPage
	End Sub

    Public Event GoNext As SetupPage.GoNextEventHandler Implements SetupPage.GoNext

    Private LastPage As Object

    Public Function GetLastPage() As System.Windows.Forms.Form Implements SetupPage.GetLastPage
        Return LastPage
    End Function

    Public Function GetNextPage() As System.Windows.Forms.Form Implements SetupPage.GetNextPage
        Return New RunSetupPage
    End Function

    Public ReadOnly Property HasLastPage() As Boolean Implements SetupPage.HasLastPage
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property HasNextPage() As Boolean Implements SetupPage.HasNextPage
        Get
            Return True
        End Get
    End Property

    Private Sub Label3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.Click

    End Sub
End Class
