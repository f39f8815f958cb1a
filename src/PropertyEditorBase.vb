Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Windows.Forms.Design

''' <summary>
''' Base of the drop-down property editors. A subclass makes the control that drops down under the
''' property, reads the new value from it once the drop-down closes, and calls
''' CloseDropDownWindow when its control is done.
''' </summary>
Public MustInherit Class PropertyEditorBase
    Inherits UITypeEditor

    Private edSvc As IWindowsFormsEditorService
    Private ctlEdit As Control

    Protected MustOverride Function GetEditControl(ByVal PropertyName As String, ByVal CurrentValue As Object) As Control

    Protected MustOverride Function GetEditedValue(ByVal EditControl As Control, ByVal PropertyName As String, ByVal OldValue As Object) As Object

    Public Overrides Function GetEditStyle(ByVal context As ITypeDescriptorContext) As UITypeEditorEditStyle
        Return UITypeEditorEditStyle.DropDown
    End Function

    ''' <summary>
    ''' DropDownControl returns only when the drop-down closes, so the edited value is read after it.
    ''' </summary>
    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        edSvc = CType(provider.GetService(GetType(IWindowsFormsEditorService)), IWindowsFormsEditorService)
        If edSvc Is Nothing Then Return value

        ctlEdit = GetEditControl(context.PropertyDescriptor.Name, value)
        edSvc.DropDownControl(ctlEdit)
        Return GetEditedValue(ctlEdit, context.PropertyDescriptor.Name, value)
    End Function

    ''' <summary>
    ''' Only closes a drop-down that shows: putting the control into the still hidden drop-down
    ''' already raises its VisibleChanged once.
    ''' </summary>
    Protected Sub CloseDropDownWindow()
        If ctlEdit.Parent IsNot Nothing AndAlso ctlEdit.Parent.Visible Then edSvc.CloseDropDown()
    End Sub
End Class
