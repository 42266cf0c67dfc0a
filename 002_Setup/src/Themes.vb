Public Class Themes

    Public Sub New(ByVal InstLoc As InstallLocation)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.InstLoc = InstLoc

    End Sub

    Dim InstLoc As InstallLocation

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim fbd As New FolderBrowserDialog
        fbd.SelectedPath = InstLoc.HelmDir().ToLower & "Control Panel\interfaces\"

        If fbd.ShowDialog(Me) <> DialogResult.Cancel Then
            ' Replace leaves the path unchanged only when the interfaces folder text is not in it,
            ' so that case counts as outside. Both sides are lowercased, so case differences don't
            ' matter, and the chosen folder's "/" are turned into "\" as HelmDir's are.
            Dim Chosen As String = fbd.SelectedPath.ToLower.Replace("/", "\")
            If Chosen.Replace(InstLoc.HelmDir().ToLower & "control panel\interfaces\", "") = Chosen Then
                MsgBox("That path is not inside the helm control panel directory")
            Else
                ListBox1.Items.Add(fbd.SelectedPath)
            End If
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' With nothing selected the index is -1 and RemoveAt would throw, so that case is skipped.
        If ListBox1.SelectedIndex >= 0 Then ListBox1.Items.RemoveAt(ListBox1.SelectedIndex)
        ListBox1.Refresh()
    End Sub

    Private Sub Themes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
