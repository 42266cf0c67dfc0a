''' <summary>
''' Wizard page that runs the installation, showing RunSetup's progress lines, and then moves on by
''' itself to Complete or Failed.
''' </summary>
Public Class RunSetupPage
    Implements SetupPage

    Private Succeeded As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Event GoNext As SetupPage.GoNextEventHandler Implements SetupPage.GoNext

    Private Sub RunSetupPage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load comes while Main.ChangePage is still showing this page, before it handles GoNext, so
        ' the run is posted to start once ChangePage has ended.
        Me.BeginInvoke(New MethodInvoker(AddressOf RunInstall))
    End Sub

    Private Sub RunInstall()
        Succeeded = New RunSetup().Run(ListBox1)
        RaiseEvent GoNext()
    End Sub

    Public Function GetLastPage() As System.Windows.Forms.Form Implements SetupPage.GetLastPage
        Return Nothing
    End Function

    Public Function GetNextPage() As System.Windows.Forms.Form Implements SetupPage.GetNextPage
        If Succeeded Then Return New Complete
        Return New Failed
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
End Class
