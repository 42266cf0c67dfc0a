Partial Class Themes
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Me.ListBox1 = New System.Windows.Forms.ListBox
      Me.Button1 = New System.Windows.Forms.Button
      Me.Button2 = New System.Windows.Forms.Button
      Me.Button3 = New System.Windows.Forms.Button
      Me.SuspendLayout()
      '
      'ListBox1
      '
      Me.ListBox1.Location = New System.Drawing.Point(8, 8)
      Me.ListBox1.Name = "ListBox1"
      Me.ListBox1.Size = New System.Drawing.Size(328, 251)
      Me.ListBox1.TabIndex = 0
      '
      'Button1
      '
      Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.Button1.Location = New System.Drawing.Point(8, 272)
      Me.Button1.Name = "Button1"
      Me.Button1.Size = New System.Drawing.Size(104, 24)
      Me.Button1.TabIndex = 1
      Me.Button1.Text = "Add Location"
      '
      'Button2
      '
      Me.Button2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.Button2.Location = New System.Drawing.Point(120, 272)
      Me.Button2.Name = "Button2"
      Me.Button2.Size = New System.Drawing.Size(104, 24)
      Me.Button2.TabIndex = 2
      Me.Button2.Text = "Delete Selected"
      '
      'Button3
      '
      Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
      Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.Button3.Location = New System.Drawing.Point(232, 272)
      Me.Button3.Name = "Button3"
      Me.Button3.Size = New System.Drawing.Size(104, 24)
      Me.Button3.TabIndex = 3
      Me.Button3.Text = "Done"
      '
      'Themes
      '
      Me.AutoScaleBaseSize = New System.Drawing.Size(6, 14)
      Me.ClientSize = New System.Drawing.Size(344, 301)
      Me.Controls.Add(Me.Button3)
      Me.Controls.Add(Me.Button2)
      Me.Controls.Add(Me.Button1)
      Me.Controls.Add(Me.ListBox1)
      Me.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
      Me.Name = "Themes"
      Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
      Me.Text = "Themes"
      Me.ResumeLayout(False)

    End Sub

End Class
