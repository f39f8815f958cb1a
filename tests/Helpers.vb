Imports System.ComponentModel
Imports System.Windows.Forms.Design

' Windows Forms wants one thread at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Module UI
    ''' <summary>Runs the message loop until the condition holds or the time is up.</summary>
    Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal ms As Integer = 5000) As Boolean
        Dim sw = Diagnostics.Stopwatch.StartNew()
        Do Until condition()
            If sw.ElapsedMilliseconds > ms Then Return False
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
        Return True
    End Function

    ''' <summary>Calls a control's protected On... method, as the window's own message would.</summary>
    Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, New Object() {e})
    End Sub

    ''' <summary>
    ''' A 64x48 image, red at the top left and blue elsewhere. Drawn pixel by pixel: under Mono, a
    ''' bitmap that a Graphics has drawn on no longer flips.
    ''' </summary>
    Function TestImage() As Bitmap
        Dim bmp As New Bitmap(64, 48)
        For x = 0 To 63
            For y = 0 To 47
                bmp.SetPixel(x, y, If(x = 0 AndAlso y = 0, Color.Red, Color.Blue))
            Next
        Next
        Return bmp
    End Function
End Module

''' <summary>
''' Stands in for the PropertyGrid around a drop-down editor: it hands the editor service to the
''' editor, and DropDownControl plays the user on the control that drops down.
''' </summary>
Class GridHost
    Implements ITypeDescriptorContext, IWindowsFormsEditorService

    Public ReadOnly Component As Object
    Public ReadOnly Descriptor As PropertyDescriptor
    Public User As Action(Of Control)
    Public Closed As Boolean
    Private dropDown As Form

    Sub New(ByVal component As Object, ByVal propertyName As String, ByVal user As Action(Of Control))
        Me.Component = component
        Descriptor = TypeDescriptor.GetProperties(component)(propertyName)
        Me.User = user
    End Sub

    ''' <summary>Edits the property through the given editor, or the one its attribute names.</summary>
    Function Edit(Optional ByVal editor As Drawing.Design.UITypeEditor = Nothing) As Object
        If editor Is Nothing Then editor = Descriptor.GetEditor(GetType(Drawing.Design.UITypeEditor))
        Dim value = editor.EditValue(Me, Me, Descriptor.GetValue(Component))
        Descriptor.SetValue(Component, value)
        Return value
    End Function

    Sub DropDownControl(ByVal control As Control) Implements IWindowsFormsEditorService.DropDownControl
        dropDown = New Form With {.ShowInTaskbar = False}
        dropDown.Controls.Add(control)
        dropDown.Show()
        User(control)
        dropDown.Dispose()
    End Sub

    Sub CloseDropDown() Implements IWindowsFormsEditorService.CloseDropDown
        Assert.True(dropDown.Visible, "closed before the drop-down showed")
        Closed = True
    End Sub

    Function ShowDialog(ByVal dialog As Form) As DialogResult Implements IWindowsFormsEditorService.ShowDialog
        Return DialogResult.None
    End Function

    Function GetService(ByVal serviceType As Type) As Object Implements IServiceProvider.GetService
        If serviceType Is GetType(IWindowsFormsEditorService) Then Return Me
        Return Nothing
    End Function

    ReadOnly Property Container As IContainer Implements ITypeDescriptorContext.Container
        Get
            Return Nothing
        End Get
    End Property

    ReadOnly Property Instance As Object Implements ITypeDescriptorContext.Instance
        Get
            Return Component
        End Get
    End Property

    ReadOnly Property PropertyDescriptor As PropertyDescriptor Implements ITypeDescriptorContext.PropertyDescriptor
        Get
            Return Descriptor
        End Get
    End Property

    Function OnComponentChanging() As Boolean Implements ITypeDescriptorContext.OnComponentChanging
        Return True
    End Function

    Sub OnComponentChanged() Implements ITypeDescriptorContext.OnComponentChanged
    End Sub
End Class
