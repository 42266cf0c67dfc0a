''' <summary>
''' Wizard page that asks for the administrator account that the scheduled tasks and the COM+
''' application run as.
''' </summary>
Public Class WindowsAccount
    Implements SetupPage

    Public Sub New(ByVal LastPage As Form)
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
        ' RunSetup and COMPlus read these names.
        InstallData.AddData("AdminUsername", TextBox1.Text.Trim)
        InstallData.AddData("AdminPassword", TextBox2.Text)
        Return New ChooseFeatures(Me)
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
End Class
