' Final page of the setup wizard: it reports no previous or next page, so navigation stops here.
' Its only action is a link label that opens a web address.
Imports System.Diagnostics

Partial Public Class Complete
    Inherits System.Windows.Forms.Form
    Implements SetupPage

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Event GoNext() Implements SetupPage.GoNext

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Process.Start with a URL hands it to the shell, which opens it in the default browser.
        Process.Start("http://www.vendor-site.example")
    End Sub

    ''' <summary>
    ''' Both page getters return Nothing, which matches HasLastPage and HasNextPage both returning
    ''' False.
    ''' </summary>
    Function GetLastPage() As System.Windows.Forms.Form Implements SetupPage.GetLastPage
        Return Nothing
    End Function

    Function GetNextPage() As System.Windows.Forms.Form Implements SetupPage.GetNextPage
        Return Nothing
    End Function

    ReadOnly Property HasLastPage() As Boolean Implements SetupPage.HasLastPage
        Get
            Return False
        End Get
    End Property

    ReadOnly Property HasNextPage() As Boolean Implements SetupPage.HasNextPage
        Get
            Return False
        End Get
    End Property

End Class
