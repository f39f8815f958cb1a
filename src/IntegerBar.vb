''' <summary>
''' Shows tb1's value as a percentage in lbl1 and hides itself when either button is clicked, with
''' IsCanceled recording which button it was.
''' </summary>
Public Class IntegerBar

    ''' <summary>
    ''' Holds the outcome of the last button click: False after btn1 and True after btn2.
    ''' </summary>
    Public IsCanceled As Boolean = False

    Sub New()
        InitializeComponent()

    End Sub

    Private Sub tb1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tb1.ValueChanged
        lbl1.Text = tb1.Value & "%"
    End Sub

    Private Sub btn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn1.Click
        IsCanceled = False
        Me.Hide()
    End Sub

    Private Sub btn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn2.Click
        IsCanceled = True
        Me.Hide()
    End Sub
End Class
