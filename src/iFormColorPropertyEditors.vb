' Supplies PropertyGrid design-time support for colour properties. An alpha value is edited in a
' drop-down AlphaBar: the editor builds the control, a button on the control hides it, and hiding
' closes the drop-down. The cancel flag then decides whether the old value or the trackbar value
' is returned. Two converters give short display text, and a collection editor keeps its form so
' it can check whether that form is visible.
Imports System.Drawing.Design
Imports System.Windows.Forms.Design
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Drawing

Public Class coloralphaPropertyEditor
    Inherits PropertyEditorBase

    ''' <summary>
    ''' Declared WithEvents so this class handles the control's VisibleChanged event. A new control
    ''' replaces it on each GetEditControl call, and GetEditedValue reads this field rather than its
    ''' EditControl argument.
    ''' </summary>
    WithEvents myControl As AlphaBar

    Protected Overrides Function GetEditControl(ByVal PropertyName As String, ByVal CurrentValue As Object) As System.Windows.Forms.Control
        myControl = New AlphaBar()

        myControl.Visible = True
        ' Maximum must be raised before Value is set, because TrackBar's default Maximum is 10 and
        ' assigning 200 first would throw ArgumentOutOfRangeException.
        myControl.TrackBar1.Maximum = 255
        myControl.TrackBar1.Value = CType(CurrentValue, Integer)
        ' Set directly because assigning a Value equal to the current one, such as 0, raises no
        ' ValueChanged event and would leave the label stale.
        myControl.lbl1.Text = myControl.TrackBar1.Value

        Return myControl
    End Function

    Protected Overrides Function GetEditedValue(ByVal EditControl As System.Windows.Forms.Control, ByVal PropertyName As String, ByVal OldValue As Object) As Object
        If myControl Is Nothing Then
            Return OldValue
        End If

        ' IsCanceled comes from the AlphaBar buttons: btn2 keeps the old value, and btn1 yields
        ' the trackbar position, 0 to 255.
        If myControl.IsCanceled Then
            Return OldValue
        End If

        Return myControl.TrackBar1.Value

    End Function

    ''' <summary>
    ''' The AlphaBar buttons hide the control, and that Hide is what closes the drop-down window.
    ''' </summary>
    Private Sub myControl_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles myControl.VisibleChanged
        If myControl.Visible = False Then
            CloseDropDownWindow()
        End If

    End Sub

End Class

Public Class iFormAlphaColorTypeConverter
    Inherits System.ComponentModel.ExpandableObjectConverter

    Public Overloads Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destType As Type) As Boolean
        If destType Is GetType(System.String) Then
            Return True
        End If

        Return MyBase.CanConvertTo(context, destType)
    End Function

    Public Overloads Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destType As Type) As Object
        If destType Is GetType(System.String) Then
            ' Every value shows the same fixed text, and the details appear as expandable
            ' sub-properties.
            Return "My color"
        End If

        Return MyBase.ConvertTo(context, culture, value, destType)
    End Function

End Class

Public Class iFormColorCollectionConverter
    Inherits ExpandableObjectConverter
    Public Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destType As Type) As Boolean
        If destType Is GetType(System.String) Then
            Return True
        End If
        Return MyBase.CanConvertTo(context, destType)
    End Function
 

    Public Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destType As Type) As Object
        If destType Is GetType(System.String) Then
            ' A collection holding 3 entries is shown as "3 colors".
            Return CType(value, iFormColorCollection).Count & " colors"
        End If
        Return MyBase.ConvertTo(context, culture, value, destType)
    End Function
End Class


Friend Class iFormColorCollectionEditor
    Inherits CollectionEditor

    ''' <summary>
    ''' Holds the last form from CreateCollectionForm so that EditValue can check whether it is
    ''' still shown.
    ''' </summary>
    Private cfForm As CollectionEditor.CollectionForm

    Sub New(ByVal Type As Type)
        MyBase.New(Type)
    End Sub

    Protected Overrides Function CreateCollectionForm() As System.ComponentModel.Design.CollectionEditor.CollectionForm
        cfForm = MyBase.CreateCollectionForm()

        Return cfForm 

    End Function

    Public Overrides Function EditValue(ByVal context As ITypeDescriptorContext, ByVal provider As IServiceProvider, ByVal value As Object) As Object
        ' While that form is visible, a new editor is returned and the base edit does not run.
        ' Otherwise the base CollectionEditor opens its form.
        If (Not cfForm Is Nothing) AndAlso (cfForm.Visible = True) Then
            Return New iFormColorCollectionEditor(CollectionType)
        Else
            Return MyBase.EditValue(context, provider, value)
        End If

    End Function
End Class

''' <summary>
''' A list of colours, shown in a PropertyGrid as "3 colors" and edited with the collection editor.
''' </summary>
<TypeConverter(GetType(iFormColorCollectionConverter)), Editor(GetType(iFormColorCollectionEditor), GetType(UITypeEditor))> _
Public Class iFormColorCollection
    Inherits System.Collections.ObjectModel.Collection(Of Color)
End Class
