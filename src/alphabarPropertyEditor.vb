Public Class alphabarPropertyEditor
    Inherits PropertyEditorBase
    ''' <summary>
    ''' WithEvents lets the Handles clause below receive this control's VisibleChanged event.
    ''' </summary>
    Private WithEvents myControl As AlphaBar
    Protected Overrides Function GetEditControl(ByVal PropertyName As String, ByVal CurrentValue As Object) As System.Windows.Forms.Control
        ' create the control
        myControl = New AlphaBar

        ' perform additional initialization as needed
        myControl.Visible = True

        ' Maximum is set before Value because a TrackBar rejects a Value outside Minimum to
        ' Maximum, so a current value up to 175 fits only after this line.
        myControl.TrackBar1.Maximum = 175
        myControl.TrackBar1.Value = CType(CurrentValue, Integer)
        myControl.lbl1.Text = myControl.TrackBar1.Value

        ' return it
        Return myControl
    End Function
    Protected Overrides Function GetEditedValue(ByVal EditControl As System.Windows.Forms.Control, ByVal PropertyName As String, ByVal OldValue As Object) As Object
        ' the edit control was not created
        If myControl Is Nothing Then
            Return OldValue
        End If

        ' the edit was cancelled
        If myControl.IsCanceled Then
            ' A cancelled edit keeps the property's previous value.
            Return OldValue
        End If

        Return myControl.TrackBar1.Value
    End Function
    Private Sub myControl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myControl.VisibleChanged
        ' if the control is being hidden
        ' close the editing form

        ' the control is being hidden
        If Not myControl.Visible Then
            CloseDropDownWindow()
        End If
    End Sub
End Class
