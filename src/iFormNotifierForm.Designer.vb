Partial Public Class iFormNotifierForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        '
        'iFormNotifier
        '
        Me.SuspendLayout()
        Me.ClientSize = New System.Drawing.Size(400, 100)
        Me.TopMost = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "iFormNotifier"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)

    End Sub

End Class
