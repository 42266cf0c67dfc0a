' Wizard page that lists each integrator from InstallData as a checked item on load, then writes
' the checked items back as the selection when the next page is requested. It moves on to Ready
' only if the selection check passes; otherwise it returns itself, keeping the wizard here.
Imports NorleVio.HelmTools

Partial Public Class ChooseFeatures
    Implements SetupPage

    Public Sub New(ByVal LastPage As Form)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.LastPage = LastPage
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
        System.Diagnostics.Process.Start("http://www.norlevio.example/?helmtools")
    End Sub

    Public Event GoNext() Implements Setup.SetupPage.GoNext

    Public Function GetLastPage() As System.Windows.Forms.Form Implements Setup.SetupPage.GetLastPage
        Return LastPage
    End Function

    Public Function GetNextPage() As System.Windows.Forms.Form Implements Setup.SetupPage.GetNextPage
        ' Clearing first ensures items unchecked since an earlier visit do not stay selected.
        InstallData.Intergrators().ClearSelected()
        For Each Inter As Intergrator In FeatureList.CheckedItems
            InstallData.Intergrators().SetSelected(Inter)
        Next

        If InstallData.Intergrators().CheckSelected() Then
            Return New Ready(Me)
        End If

        Return Me
    End Function

    ''' <summary>
    ''' Stored from the constructor and returned by GetLastPage.
    ''' </summary>
    Dim LastPage As Object
    Public ReadOnly Property HasLastPage() As Boolean Implements Setup.SetupPage.HasLastPage
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property HasNextPage() As Boolean Implements Setup.SetupPage.HasNextPage
        Get
            Return True
        End Get
    End Property

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        ' Clearing before refilling avoids duplicate items if the form loads again; every item
        ' starts checked.
        FeatureList.Items.Clear()

        For Each Inter As Intergrator In InstallData.Intergrators().GetIntergrators()
            FeatureList.Items.Add(Inter, True)
        Next
    End Sub
End Class
