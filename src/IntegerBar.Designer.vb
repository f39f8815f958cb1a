<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated(), _
 System.ComponentModel.DesignTimeVisible(False)> _
Partial Class IntegerBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
   <System.Diagnostics.DebuggerStepThrough()> _
   Private Sub InitializeComponent()
        Me.tb1 = New System.Windows.Forms.TrackBar
        Me.lbl1 = New System.Windows.Forms.Label
        Me.btn2 = New System.Windows.Forms.Button
        Me.btn1 = New System.Windows.Forms.Button
        CType(Me.tb1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tb1
        '
        Me.tb1.Dock = System.Windows.Forms.DockStyle.Top
        Me.tb1.Location = New System.Drawing.Point(0, 0)
        Me.tb1.Maximum = 100
        Me.tb1.Name = "tb1"
        Me.tb1.Size = New System.Drawing.Size(287, 45)
        Me.tb1.TabIndex = 0
        Me.tb1.TickFrequency = 10
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.BackColor = System.Drawing.Color.Transparent
        Me.lbl1.Location = New System.Drawing.Point(11, 39)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(21, 13)
        Me.lbl1.TabIndex = 6
        Me.lbl1.Text = "0%"
        '
        'btn2
        '
        Me.btn2.Location = New System.Drawing.Point(162, 35)
        Me.btn2.Name = "btn2"
        Me.btn2.Size = New System.Drawing.Size(58, 20)
        Me.btn2.TabIndex = 5
        Me.btn2.Text = "Cancel"
        Me.btn2.UseVisualStyleBackColor = True
        '
        'btn1
        '
        Me.btn1.Location = New System.Drawing.Point(226, 35)
        Me.btn1.Name = "btn1"
        Me.btn1.Size = New System.Drawing.Size(58, 20)
        Me.btn1.TabIndex = 4
        Me.btn1.Text = "OK"
        Me.btn1.UseVisualStyleBackColor = True
        '
        'IntegerBar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.lbl1)
        Me.Controls.Add(Me.btn2)
        Me.Controls.Add(Me.btn1)
        Me.Controls.Add(Me.tb1)
        Me.Name = "IntegerBar"
        Me.Size = New System.Drawing.Size(287, 58)
        CType(Me.tb1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tb1 As System.Windows.Forms.TrackBar
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents btn2 As System.Windows.Forms.Button
    Friend WithEvents btn1 As System.Windows.Forms.Button

End Class
