Partial Friend Class ExceptionDisplay

    ''' <summary>
    ''' Fills the text box with the exception's full type name, its message, then its stack trace,
    ''' separated by blank lines.
    ''' </summary>
    Sub New(ByVal theException As Exception)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call

        TextBox1.Text = theException.GetType.FullName & vbCrLf
        TextBox1.Text &= theException.Message & vbCrLf & vbCrLf & vbCrLf
        TextBox1.Text &= theException.StackTrace
    End Sub

    ''' <summary>
    ''' The form opens collapsed, with the client area cut off at the top of Panel1 so the panel is
    ''' hidden.
    ''' </summary>
    Private Sub ExceptionDisplay_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ClientSize = New System.Drawing.Size(Me.ClientSize.Width, Panel1.Top)
    End Sub

    Private Sub bAdvanced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bAdvanced.Click
        ' The height equals Panel1.Top only when collapsed, so each click switches between hiding
        ' and showing the whole panel.
        If Me.ClientSize.Height = Panel1.Top Then
            Me.ClientSize = New System.Drawing.Size(Me.ClientSize.Width, Panel1.Top + Panel1.Height)
            bAdvanced.Text = "<< Info"
        Else
            Me.ClientSize = New System.Drawing.Size(Me.ClientSize.Width, Panel1.Top)
            bAdvanced.Text = "Info >>"
        End If
    End Sub

    ''' <summary>
    ''' However the form is closed, ShowDialog returns Abort.
    ''' </summary>
    Protected Overloads Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Abort
    End Sub
End Class
