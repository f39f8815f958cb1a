' Fades Windows Forms in and out by stepping their Opacity on a Windows Forms timer, and supplies
' drop-down property editors that edit integer settings with a trackbar. Each public fade method
' on iFormFadeEngine stores the forms involved and a mode in fFading, sets the timer interval from
' Speed, and starts the timer. tmAnimate_Tick then moves opacity by FadeIncrement on each tick
' until a rounded bound is reached, stops the timer and raises a completion event. All fades share
' one timer and one mode field, so starting a fade takes over from any fade still running.
' StartOpacity and EndOpacity are kept both as 0 to 100 integers for the designer and as 0 to 1
' fractions for Form.Opacity.
Imports System.ComponentModel
Imports System.Drawing.Design
Imports System.Drawing
Imports system.windows.forms
Public Class sheenPropertyEditor
    Inherits iFormControls.PropertyEditorBase

    ''' <summary>
    ''' GetEditControl creates the control and keeps it here, so GetEditedValue can read it later
    ''' and its VisibleChanged event can close the drop-down.
    ''' </summary>
    Private WithEvents myControl As AlphaBar

    Protected Overrides Function GetEditControl(ByVal PropertyName As String, ByVal CurrentValue As Object) As Control
        myControl = New AlphaBar()
        myControl.Visible = True

        '// default values
        myControl.TrackBar1.Maximum = 100
        ' Maximum is set first because a TrackBar throws when Value is outside Minimum..Maximum,
        ' so a current value such as 80 needs the raised limit before it is assigned.
        myControl.TrackBar1.Value = CurrentValue
        myControl.lbl1.Text = myControl.TrackBar1.Value

        Return myControl
    End Function

    Protected Overrides Function GetEditedValue(ByVal EditControl As Control, ByVal PropertyName As String, ByVal OldValue As Object) As Object
        ' The property keeps its old value when no control was created or when editing was
        ' canceled.
        If myControl Is Nothing Then Return OldValue
        If myControl.IsCanceled Then Return OldValue

        Return myControl.TrackBar1.Value
    End Function

    Private Sub myControl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myControl.VisibleChanged
        ' Editing ends when the control hides itself, which closes the hosting drop-down window.
        If Not myControl.Visible Then Me.CloseDropDownWindow()
    End Sub
End Class

Public Class fadedSegmentPropertyEditor
    Inherits iFormControls.PropertyEditorBase

    Private WithEvents myControl As AlphaBar

    Protected Overrides Function GetEditControl(ByVal PropertyName As String, ByVal CurrentValue As Object) As Control
        myControl = New AlphaBar()
        myControl.Visible = True

        '// default values
        myControl.TrackBar1.Maximum = 255
        ' Works the same as the editor above, except that the range goes up to 255 instead of 100.
        myControl.TrackBar1.Value = CurrentValue
        myControl.lbl1.Text = myControl.TrackBar1.Value

        Return myControl
    End Function

    Protected Overrides Function GetEditedValue(ByVal EditControl As Control, ByVal PropertyName As String, ByVal OldValue As Object) As Object
        If myControl Is Nothing Then Return OldValue
        If myControl.IsCanceled Then Return OldValue

        Return myControl.TrackBar1.Value
    End Function

    Private Sub myControl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myControl.VisibleChanged
        If Not myControl.Visible Then Me.CloseDropDownWindow()
    End Sub
End Class

<ToolboxBitmap(GetType(iFormFadeEngine), "FadeEngine.png"), DefaultEvent("FadeInComplete")> _
Public Class iFormFadeEngine
    Inherits System.ComponentModel.Component

#Region " Component Designer generated code "

    ''' <summary>
    ''' Adding itself to the container lets the designer's container dispose this component.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    'Component overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            ' The timer is created at its declaration rather than inside components, so it has to
            ' be disposed here on its own.
            tmAnimate.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container
    End Sub

#End Region

    ''' <summary>
    ''' This one timer drives every fade mode. Its Tick handler reads fFading to decide which forms
    ''' it changes.
    ''' </summary>
    Friend WithEvents tmAnimate As System.Windows.Forms.Timer = New System.Windows.Forms.Timer()

#Region " Declare Events "
    Public Event FadeInComplete()
    Public Event FadeOutComplete()
    Public Event NewFormFadeInComplete()
    Public Event NewFormFadeOutComplete()
    Public Event StartOpacityChanged()
    Public Event EndOpacityChanged()
    Public Event SpeedChanged()
    Public Event FadeIncrementChanged()
    Public Event CrossFadeComplete()

    Public Event FadingIn()
    Public Event FadingOut()
    Public Event Crossfading()
#End Region

#Region " Declare Class Scope Variables "
    ''' <summary>
    ''' Chooses the branch of tmAnimate_Tick, and so which form fields are used and which completion
    ''' event is raised.
    ''' </summary>
    Private Enum Fading
        FadingIn
        FadingOut
        NewIn
        NewOut
        Crossfade
    End Enum

    Private fFading As Fading = Fading.FadingIn
    Private fnewForm As Form
    Private fFadeOutForm As Form
    Private fFadeInForm As Form

    ''' <summary>
    ''' Fadeout sets this when the fade starts, not when the form closes, so Closed reports the
    ''' request made by the latest Fadeout.
    ''' </summary>
    Private bCloseForm As Boolean = False


    Private fForm As Form

    ''' <summary>
    ''' Each opacity is stored twice: the 0 to 100 value returned to the designer and the 0 to 1
    ''' fraction applied to forms. The defaults, 0 and 100, match the fractions 0 and 1.
    ''' </summary>
    Private iStartOpacityReturn As Integer = 0
    Private iStartOpacity As Single
    Private iEndopacityReturn As Integer = 100
    Private iEndOpacity As Single = 1
    ''' <summary>
    ''' Timer interval in milliseconds between opacity steps.
    ''' </summary>
    Private iSpeed As Integer = 1
    ''' <summary>
    ''' Opacity change applied on each tick, as a fraction of full opacity.
    ''' </summary>
    Private iStep As Single = 0.01


    ''' <summary>
    ''' Opacities are rounded to two decimals before they are compared with the bounds. The second
    ''' field holds the incoming form's opacity during a crossfade.
    ''' </summary>
    Private iCurrentOpacity As Single
    Private iCurrentOpacity1 As Single
#End Region

#Region " Properties "
    ''' <summary>
    ''' Target of FadeIn and Fadeout only. The new-form and crossfade methods use the forms passed
    ''' to them.
    ''' </summary>
    <Category("Settings")> Public Property Form() As Form
        Get
            Return fForm
        End Get
        Set(ByVal Value As Form)
            fForm = Value
        End Set
    End Property


    <Category("Settings"), Editor(GetType(integerbarPropertyEditor), GetType(UITypeEditor))> Public Property StartOpacity() As Integer
        Get
            Return iStartOpacityReturn
        End Get
        Set(ByVal Value As Integer)
            ' Out-of-range input is clamped and the fraction is derived from it. For example, 37
            ' gives 0.37, and 150 is clamped to 100, which gives 1.
            If Value < 0 Then Value = 0
            If Value > 100 Then Value = 100
            iStartOpacityReturn = Value
            iStartOpacity = Math.Round(Value / 100, 2)
            RaiseEvent StartOpacityChanged()
        End Set
    End Property

    <Category("Settings"), Editor(GetType(integerbarPropertyEditor), GetType(UITypeEditor))> Public Property EndOpacity() As Integer
        Get
            Return iEndopacityReturn
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 Then Value = 0
            If Value > 100 Then Value = 100
            iEndopacityReturn = Value
            iEndOpacity = Math.Round(Value / 100, 2)
            RaiseEvent EndOpacityChanged()
        End Set
    End Property

    ''' <summary>
    ''' Values below 1 are raised to 1 because a Windows Forms Timer rejects an Interval under 1.
    ''' </summary>
    <Category("Settings"), DefaultValue(1)> Public Property Speed() As Integer
        Get
            Return iSpeed
        End Get
        Set(ByVal Value As Integer)
            If Value < 1 Then Value = 1
            iSpeed = Value
            RaiseEvent SpeedChanged()
        End Set
    End Property

    <Category("Settings"), DefaultValue(0.01)> Public Property FadeIncrement() As Single
        Get
            Return iStep
        End Get
        Set(ByVal Value As Single)
            ' The value is clamped to 0..1 and then rounded to two decimals, so 0.127 is stored as
            ' 0.13.
            If Value < 0 Then Value = 0
            If Value > 1 Then Value = 1
            iStep = Math.Round(Value, 2)
            RaiseEvent FadeIncrementChanged()
        End Set
    End Property

    <Browsable(False)> Public ReadOnly Property Closed() As Boolean
        Get
            Return bCloseForm
        End Get
    End Property
#End Region

#Region " Methods "
    Sub FadeIn()
        ' Nothing happens without a target form. Opacity is reset to the start value, so the fade
        ' always begins there, whatever the form showed before.
        If fForm Is Nothing Then Exit Sub
        fFading = Fading.FadingIn
        fForm.Opacity = iStartOpacity
        tmAnimate.Interval = Speed
        tmAnimate.Start()
    End Sub

    ''' <summary>
    ''' Opacity is not reset here, so the fade-out starts from the form's current opacity.
    ''' </summary>
    Sub Fadeout(ByVal CloseForm As Boolean)
        If fForm Is Nothing Then Exit Sub
        bCloseForm = CloseForm
        fFading = Fading.FadingOut
        tmAnimate.Interval = Speed
        tmAnimate.Start()
    End Sub

    ''' <summary>
    ''' Opacity is set to the start value before Show, so the form first appears at that opacity
    ''' instead of fully opaque.
    ''' </summary>
    Sub FadeNewFormIn(ByVal newForm As Form)
        fnewForm = newForm
        fFading = Fading.NewIn
        fnewForm.Opacity = iStartOpacity
        tmAnimate.Interval = Speed
        fnewForm.Show()
        tmAnimate.Start()
    End Sub

    ''' <summary>
    ''' Starts from the form's current opacity. When the fade ends, the form is hidden rather than
    ''' closed.
    ''' </summary>
    Sub FadeNewFormOut(ByVal newForm As Form)
        fnewForm = newForm
        fFading = Fading.NewOut
        tmAnimate.Interval = Speed
        tmAnimate.Start()
    End Sub

    Sub Crossfade(ByVal FadeOutForm As Form, ByVal FadeInForm As Form)
        fFadeOutForm = FadeOutForm
        fFadeInForm = FadeInForm
        fFadeInForm.Opacity = iStartOpacity
        fFadeInForm.StartPosition = FormStartPosition.Manual
        ' StartPosition must be Manual for Show to keep this Location, which places the incoming
        ' form exactly over the outgoing one.
        fFadeInForm.Location = fFadeOutForm.Location
        fFadeInForm.Show()
        fFading = Fading.Crossfade
        tmAnimate.Interval = Speed
        tmAnimate.Start()
    End Sub

    Private Sub tmAnimate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmAnimate.Tick
        Select Case fFading
            Case Fading.FadingIn
                'Fade in.
                fForm.Opacity += FadeIncrement
                RaiseEvent FadingIn()
                iCurrentOpacity = Math.Round(fForm.Opacity, 2)
                ' The fade stops once the rounded opacity reaches the end value, and the form then
                ' takes the end value exactly. For example, start 0.20, end 0.80 and step 0.05
                ' stop after 12 ticks, and step 0.07 after 9 ticks.
                If iCurrentOpacity >= iEndOpacity Then
                    'Fade complete
                    tmAnimate.Stop()
                    fForm.Opacity = iEndOpacity
                    RaiseEvent FadeInComplete()
                End If

            Case Fading.FadingOut
                'Fade out
                fForm.Opacity -= FadeIncrement
                RaiseEvent FadingOut()
                iCurrentOpacity = Math.Round(fForm.Opacity, 2)
                ' A fade-out ends at StartOpacity, not at zero. For example, start 0.20, opacity
                ' 1.0 and step 0.1 stop after 8 ticks.
                If iCurrentOpacity <= iStartOpacity Then
                    'Fade complete
                    tmAnimate.Stop()
                    fForm.Opacity = iStartOpacity
                    ' The form is closed before FadeOutComplete is raised, so handlers run after
                    ' the form has closed.
                    If bCloseForm = True Then
                        fForm.Close()
                    End If
                    RaiseEvent FadeOutComplete()
                End If

            Case Fading.NewIn
                'Fade in.
                fnewForm.Opacity += FadeIncrement
                RaiseEvent FadingIn()
                iCurrentOpacity = Math.Round(fnewForm.Opacity, 2)
                If iCurrentOpacity >= iEndOpacity Then
                    'Fade complete
                    tmAnimate.Stop()
                    fnewForm.Opacity = iEndOpacity
                    RaiseEvent NewFormFadeInComplete()
                End If

            Case Fading.NewOut
                'Fade out
                fnewForm.Opacity -= FadeIncrement
                RaiseEvent FadingOut()
                iCurrentOpacity = Math.Round(fnewForm.Opacity, 2)
                If iCurrentOpacity <= iStartOpacity Then
                    'Fade complete
                    tmAnimate.Stop()
                    fnewForm.Opacity = iStartOpacity
                    ' The form is hidden rather than closed, so it can be faded in again later.
                    fnewForm.Hide()
                    RaiseEvent NewFormFadeOutComplete()
                End If

            Case Fading.Crossfade
                'Fade out
                fFadeOutForm.Opacity -= FadeIncrement
                fFadeInForm.Opacity += FadeIncrement
                RaiseEvent Crossfading()
                iCurrentOpacity = Math.Round(fFadeOutForm.Opacity, 2)
                iCurrentOpacity1 = Math.Round(fFadeInForm.Opacity, 2)
                ' The crossfade ends as soon as either form reaches its bound, and neither form is
                ' set to a bound value. For example, start 0, end 1 and step 0.25 with the
                ' outgoing form at 0.6 stop after 3 ticks. Form clamps the outgoing form's -0.15
                ' to 0, and the incoming form is left at 0.75.
                If iCurrentOpacity <= iStartOpacity Or iCurrentOpacity1 >= iEndOpacity Then
                    tmAnimate.Stop()
                    'Stop the timer.
                    fFadeOutForm.Hide()
                    RaiseEvent CrossFadeComplete()
                End If
        End Select
    End Sub
#End Region
End Class

''' <summary>
''' This editor sets no Maximum, so it uses the range of IntegerBar's own trackbar. The label adds a
''' percent sign to suit the 0 to 100 opacity properties that use this editor.
''' </summary>
public Class integerbarPropertyEditor
    Inherits iFormControls.PropertyEditorBase

    Private WithEvents myControl As IntegerBar

    Protected Overrides Function GetEditControl(ByVal PropertyName As String, ByVal CurrentValue As Object) As Control
        myControl = New IntegerBar()
        myControl.Visible = True

        '// default values
        myControl.tb1.Value = CurrentValue
        myControl.lbl1.Text = myControl.tb1.Value & "%"

        Return myControl
    End Function

    Protected Overrides Function GetEditedValue(ByVal EditControl As Control, ByVal PropertyName As String, ByVal OldValue As Object) As Object
        If myControl Is Nothing Then Return OldValue
        If myControl.IsCanceled Then Return OldValue

        Return myControl.tb1.Value
    End Function

    Private Sub myControl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles myControl.VisibleChanged
        If Not myControl.Visible Then Me.CloseDropDownWindow()
    End Sub
End Class
