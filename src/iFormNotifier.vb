' Shows a popup notification form near the lower-right corner of the primary screen's working
' area, keeps it up for a set time, then hides it, optionally sliding it up from below, fading it
' in, or both. Show sizes, styles and positions the single form created in the constructor, and
' two timers then take over: tmAnimation moves it 2 pixels or 0.01 opacity per tick, and tmWait
' counts the visible time before the hide begins. The shared flag bAppearing tells each animation
' tick whether it is bringing the form in or taking it out, and the mouse-enter and mouse-leave
' handlers pause and restart the countdown. Clicks on the form's close button and link come back
' as this component's Close and LinkClicked events.
Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' With DefaultEvent, double-clicking the component in the designer creates a LinkClicked handler.
''' </summary>
<System.ComponentModel.DefaultEvent("LinkClicked")> _
<System.Drawing.ToolboxBitmap(GetType(iFormFadeEngine), "Notifier.png")> _
Public Class iFormNotifier
    Inherits System.ComponentModel.Component

#Region " Events "

    ''' <summary>
    ''' Raised whenever the form reports a link click, passed on with no arguments.
    ''' </summary>
    Public Event LinkClicked()
    ''' <summary>
    ''' Raised in this class only after the close button hides the form; a hide at the end of the
    ''' wait or of an animation raises nothing.
    ''' </summary>
    Public Event Close()

#End Region

#Region " Members "

#Region " Styling Members "

    Private bCloseButtonVisible As Boolean
    Private bGradient As Boolean
    Private bsGlass As Boolean
    ''' <summary>
    ''' When False, Show places the form at its resting spot at once and tmWait_Tick hides it
    ''' without animation, so AnimationType is then ignored.
    ''' </summary>
    Private bAnimate As Boolean
    Private clSlint1 As Color
    Private clSlint2 As Color
    Private clGColor1 As Color
    Private clGColor2 As Color
    Private clTitle As Color
    Private clMSG As Color
    Private clBorder As Color
    Private clCloseBorder As Color
    Private clCloseHover As Color
    Private clLinkHover As Color
    Private ftMSGFont As Font
    Private ftTitle As Font
    Private ptImagePosition As Point
    Private szImageSize As Size
    Private imImage As Image
    Private sText As String
    Private sTitle As String
    Private pdTextPadding As Padding
    Private iSlintHeight As Integer
    ''' <summary>
    ''' Milliseconds between animation ticks, copied to tmAnimation.Interval on each Show.
    ''' </summary>
    Private iSpeed As Integer
    ''' <summary>
    ''' Milliseconds the form stays up once it has finished appearing, copied to tmWait.Interval on
    ''' each Show.
    ''' </summary>
    Private iDelay As Integer
    ''' <summary>
    ''' Requested size, copied onto the form at each Show; its height is also the divisor base in
    ''' GetOpacityFromPosition.
    ''' </summary>
    Private szSize As Size
    Private aType As NotifierAnimationType
    Private stStyle As nStyle
    Private gmcGradient As Drawing2D.LinearGradientMode

#End Region

#Region " Private Members "

    ''' <summary>
    ''' Created once in the constructor with this component passed in, then shown and hidden on each
    ''' cycle rather than recreated.
    ''' </summary>
    WithEvents fNotifier As iFormNotifierForm
    ''' <summary>
    ''' Used as a one-shot timer: its Tick handler stops it before acting, so it fires once per
    ''' start.
    ''' </summary>
    WithEvents tmWait As Timer
    ''' <summary>
    ''' Drives both the appearing and the disappearing animation; the tick handler stops it when a
    ''' phase ends or the mouse holds the form.
    ''' </summary>
    WithEvents tmAnimation As Timer
    ''' <summary>
    ''' True while the next animation ticks should bring the form in; set False when appearing
    ''' finishes and back to True after each animated or close-button hide.
    ''' </summary>
    Private bAppearing As Boolean = True
    Public bShouldRemainVisible As Boolean
    ''' <summary>
    ''' Set by the form's mouse-enter and mouse-leave; only the disappearing branch of
    ''' tmAnimation_Tick reads it.
    ''' </summary>
    Private bMouseIsOn As Boolean
    ''' <summary>
    ''' Top where the slide-in stopped, restored when the mouse comes back onto the form during a
    ''' slide-out.
    ''' </summary>
    Private iMaxPosition As Integer
    ''' <summary>
    ''' Opacity reached when appearing ended, restored in the same way; for Fade it is 1.
    ''' </summary>
    Private dMaxOpacity As Double

#End Region

#End Region

    ''' <summary>
    ''' Values set here match the DefaultValue attributes on the properties; ClientGradientColor2
    ''' stays Color.Empty, Animate False, Style None and AnimationType Slide, the zero member of
    ''' each enum.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        fNotifier = New iFormNotifierForm(Me)
        tmWait = New Timer
        tmAnimation = New Timer
        bCloseButtonVisible = True
        clSlint1 = Color.Blue
        clSlint2 = Color.Blue
        clGColor1 = Color.White
        clTitle = Color.Gray
        clMSG = Color.Gray
        clBorder = SystemColors.WindowFrame
        clCloseBorder = SystemColors.WindowFrame
        clCloseHover = SystemColors.Highlight
        clLinkHover = SystemColors.HotTrack
        ftTitle = New Font(SystemFonts.DefaultFont, FontStyle.Bold)
        ftMSGFont = SystemFonts.DefaultFont
        iSlintHeight = 9
        iSpeed = 1
        iDelay = 3000
        szSize = New Size(400, 100)
    End Sub

#Region " Properties "

#Region " Rendering "

    ''' <summary>
    ''' DefaultValue only tells the designer which value need not be serialized and which one Reset
    ''' restores; it does not set the field.
    ''' </summary>
    <System.ComponentModel.Category("Style")> _
    <System.ComponentModel.DefaultValue(True)> _
    Public Property CloseButton() As Boolean
        Get
            Return bCloseButtonVisible
        End Get
        Set(ByVal value As Boolean)
            bCloseButtonVisible = value
        End Set
    End Property
    <System.ComponentModel.Category("Style")> _
    <System.ComponentModel.Description("Should the client area of the Notifier have a gradient")> _
    Public Property ClientGradient() As Boolean
        Get
            Return bGradient
        End Get
        Set(ByVal value As Boolean)
            bGradient = value
        End Set
    End Property
    <System.ComponentModel.Category("Style")> _
    <System.ComponentModel.Description("Should the Slint of the Notifier have a glass effect")> _
    Public Property SlintGlassEffect() As Boolean
        Get
            Return bsGlass
        End Get
        Set(ByVal value As Boolean)
            bsGlass = value
        End Set
    End Property
    <System.ComponentModel.Category("Animation")> _
    <System.ComponentModel.Description("If 'True', the animation is determined by the animation type")> _
    Public Property Animate() As Boolean
        Get
            Return bAnimate
        End Get
        Set(ByVal value As Boolean)
            bAnimate = value
        End Set
    End Property
    <System.ComponentModel.Category("Style")> _
    <System.ComponentModel.DefaultValue(GetType(Color), "Blue")> _
    Public Property SlintColor1() As Color
        Get
            Return clSlint1
        End Get
        Set(ByVal value As Color)
            clSlint1 = value
        End Set
    End Property
    <System.ComponentModel.Category("Style")> _
    <System.ComponentModel.DefaultValue(GetType(Color), "Blue")> _
    Public Property SlintColor2() As Color
        Get
            Return clSlint2
        End Get
        Set(ByVal value As Color)
            clSlint2 = value
        End Set
    End Property
    <System.ComponentModel.Category("Style")> _
    Public Property ClientGradientColor1() As Color
        Get
            Return clGColor1
        End Get
        Set(ByVal value As Color)
            clGColor1 = value
        End Set
    End Property
    <System.ComponentModel.Category("Style")> _
    Public Property ClientGradientColor2() As Color
        Get
            Return clGColor2
        End Get
        Set(ByVal value As Color)
            clGColor2 = value
        End Set
    End Property
    <System.ComponentModel.Category("Text")> _
    <System.ComponentModel.DefaultValue(GetType(Color), "Gray")> _
    Public Property TitleColor() As Color
        Get
            Return clTitle
        End Get
        Set(ByVal value As Color)
            clTitle = value
        End Set
    End Property
    <System.ComponentModel.Category("Text")> _
    <System.ComponentModel.DefaultValue(GetType(Color), "Gray")> _
    Public Property MessageColor() As Color
        Get
            Return clMSG
        End Get
        Set(ByVal value As Color)
            clMSG = value
        End Set
    End Property
    <System.ComponentModel.Category("Style")> _
    <System.ComponentModel.DefaultValue(GetType(Color), "WindowFrame")> _
    Public Property BorderColor() As Color
        Get
            Return clBorder
        End Get
        Set(ByVal value As Color)
            clBorder = value
        End Set
    End Property
    <System.ComponentModel.Category("Style")> _
    <System.ComponentModel.DefaultValue(GetType(Color), "WindowFrame")> _
    Public Property ButtonBorderColor() As Color
        Get
            Return clCloseBorder
        End Get
        Set(ByVal value As Color)
            clCloseBorder = value
        End Set
    End Property
    <System.ComponentModel.Category("Style")> _
    <System.ComponentModel.DefaultValue(GetType(Color), "Highlight")> _
    Public Property ButtonHoverColor() As Color
        Get
            Return clCloseHover
        End Get
        Set(ByVal value As Color)
            clCloseHover = value
        End Set
    End Property
    <System.ComponentModel.Category("Style")> _
    <System.ComponentModel.DefaultValue(GetType(Color), "HotTrack")> _
    Public Property LinkHoverColor() As Color
        Get
            Return clLinkHover
        End Get
        Set(ByVal value As Color)
            clLinkHover = value
        End Set
    End Property
    <System.ComponentModel.Category("Text")> _
    Public Property MessageFont() As Font
        Get
            Return ftMSGFont
        End Get
        Set(ByVal value As Font)
            ftMSGFont = value
        End Set
    End Property
    <System.ComponentModel.Category("Text")> _
    Public Property TitleFont() As Font
        Get
            Return ftTitle
        End Get
        Set(ByVal value As Font)
            ftTitle = value
        End Set
    End Property
    <System.ComponentModel.Category("Image")> _
    Public Property ImagePosition() As Point
        Get
            Return ptImagePosition
        End Get
        Set(ByVal value As Point)
            ptImagePosition = value
        End Set
    End Property
    <System.ComponentModel.Category("Image")> _
    Public Property ImageSize() As System.Drawing.Size
        Get
            ' A zero width falls back to the image's own size, or to 32 by 32 when there is no
            ' image, even if a height was set.
            If szImageSize.Width = 0 Then
                If Image IsNot Nothing Then
                    Return Image.Size
                Else
                    Return New Size(32, 32)
                End If
            End If
            Return szImageSize
        End Get
        Set(ByVal value As System.Drawing.Size)
            szImageSize = value
        End Set
    End Property
    <System.ComponentModel.Category("Image")> _
    Public Property Image() As Image
        Get
            Return imImage
        End Get
        Set(ByVal value As Image)
            imImage = value
        End Set
    End Property
    <System.ComponentModel.Category("Text")> _
    Public Property MessageText() As String
        Get
            Return sText
        End Get
        Set(ByVal value As String)
            sText = value
        End Set
    End Property
    <System.ComponentModel.Category("Text")> _
    Public Property TitleText() As String
        Get
            Return sTitle
        End Get
        Set(ByVal value As String)
            sTitle = value
        End Set
    End Property
    <System.ComponentModel.Category("Text")> _
    Public Property TextPadding() As Padding
        Get
            Return pdTextPadding
        End Get
        Set(ByVal value As Padding)
            pdTextPadding = value
        End Set
    End Property
    <System.ComponentModel.Category("Style")> _
    <System.ComponentModel.DefaultValue(9)> _
    Public Property SlintHeight() As Integer
        Get
            Return iSlintHeight
        End Get
        Set(ByVal value As Integer)
            iSlintHeight = value
        End Set
    End Property

#End Region

#Region " Animation "

    ''' <summary>
    ''' A Speed below 1 makes Show throw when it is assigned to Timer.Interval, which accepts only
    ''' values of at least 1; the same holds for Delay.
    ''' </summary>
    <System.ComponentModel.Category("Animation")> _
    <System.ComponentModel.DefaultValue(1)> _
    Public Property Speed() As Integer
        Get
            Return iSpeed
        End Get
        Set(ByVal value As Integer)
            iSpeed = value
        End Set
    End Property
    ''' <summary>
    ''' With the default 3000 the form stays fully up for three seconds after appearing, and each
    ''' mouse leave starts that full count again.
    ''' </summary>
    <System.ComponentModel.Category("Animation")> _
    <System.ComponentModel.DefaultValue(3000)> _
    Public Property Delay() As System.Int32
        Get
            Return iDelay
        End Get
        Set(ByVal value As System.Int32)
            iDelay = value
        End Set
    End Property
    ''' <summary>
    ''' Applied to the form only at the next Show, so a change while the notifier is up has no
    ''' effect until then.
    ''' </summary>
    <System.ComponentModel.Category("Style")> _
    Public Property Size() As Size
        Get
            Return szSize
        End Get
        Set(ByVal value As Size)
            ' A width under 150 is raised to 150 and a message box says so, also when the value
            ' comes from the designer; the height is not checked.
            If value.Width < 150 Then
                value.Width = 150
                MsgBox("Width Value too Low!", , "iFormNotifier")
            End If
            szSize = value
        End Set
    End Property
    ''' <summary>
    ''' Read by Show and by every animation tick, so changing it while a cycle runs switches the
    ''' branch tmAnimation_Tick follows.
    ''' </summary>
    <System.ComponentModel.Category("Animation")> _
    Public Property AnimationType() As NotifierAnimationType
        Get
            Return aType
        End Get
        Set(ByVal value As NotifierAnimationType)
            aType = value
        End Set
    End Property

#End Region

#Region " Styling "

    ''' <summary>
    ''' Preset Styles
    ''' </summary>
    <System.ComponentModel.Category("Style")> _
    <System.ComponentModel.Description("Preset Styles")> _
    <System.ComponentModel.DefaultValue("None")> _
    Public Property Style() As nStyle
        Get
            Return stStyle
        End Get
        Set(ByVal value As nStyle)
            stStyle = value
        End Set
    End Property
    <System.ComponentModel.Category("Style")> _
    Public Property ClientGradientMode() As System.Drawing.Drawing2D.LinearGradientMode
        Get
            Return gmcGradient
        End Get
        Set(ByVal value As System.Drawing.Drawing2D.LinearGradientMode)
            gmcGradient = value
        End Set
    End Property

#End Region

#End Region

#Region " Enums "

    ''' <summary>
    ''' Slide moves the form up from below the working area, Fade changes only opacity at the
    ''' resting place, and FadeSlide does both with opacity computed from the position.
    ''' </summary>
    Public Enum NotifierAnimationType
        Slide
        Fade
        FadeSlide
    End Enum

    ''' <summary>
    ''' Values are powers of two, but SetStyle compares for equality, so a combined value matches
    ''' none of its branches and sets no colors.
    ''' </summary>
    Public Enum nStyle
        None = 0
        SquareBorderSilver = 1
        SquareBorderBlue = 2
        SquareBorderRed = 4
        SquareBorderGold = 8
        SquareBorderOrange = 16
        SquareBorderBlack = 32
        SquareBorderSmoke = 64
        FixedSingle = 128
    End Enum


#End Region

#Region " Methods / Subs "

    ''' <summary>
    ''' Each call reapplies size, timer intervals and style, places the form for the chosen
    ''' animation and starts one timer; with animation on, tmWait starts later from the animation
    ''' tick.
    ''' </summary>
    Public Sub Show()
        fNotifier.Size = Size
        tmAnimation.Interval = iSpeed
        tmWait.Interval = iDelay
        ' The test reduces to Style not being FixedSingle; for None, and for FixedSingle which
        ' skips the call, the form's style colors keep whatever they held before.
        If Style <> nStyle.FixedSingle Or Style = nStyle.None Then SetStyle()
        ' If Show is called again before an appeared form has hidden, bAppearing is still False,
        ' so the animation ticks take the disappearing branch from the new start position.
        If Animate Then
            If AnimationType = NotifierAnimationType.FadeSlide Then
                ' The top edge starts on the working-area bottom, just out of view, 5 pixels in
                ' from the right; for a 400-wide form and a right edge at 1920 the left edge is
                ' 1515.
                Dim p As New Point((Screen.PrimaryScreen.WorkingArea.Right - (Me.Size.Width + 5)), Screen.PrimaryScreen.WorkingArea.Bottom)
                fNotifier.Opacity = 0
                fNotifier.Location = p
            ElseIf AnimationType = NotifierAnimationType.Slide Then
                Dim p As New Point(Screen.PrimaryScreen.WorkingArea.Right - Me.Size.Width - 5, Screen.PrimaryScreen.WorkingArea.Bottom)
                fNotifier.Opacity = 1
                fNotifier.Location = p
            ElseIf AnimationType = NotifierAnimationType.Fade Then
                ' Fade starts at the resting place, 5 pixels in from right and bottom, and changes
                ' only opacity.
                Dim p As New Point(Screen.PrimaryScreen.WorkingArea.Right - Me.Size.Width - 5, Screen.PrimaryScreen.WorkingArea.Bottom - Me.Size.Height - 5)
                fNotifier.Opacity = 0
                fNotifier.Location = p
            End If
            ' tmWait is not started here; the appearing branch of tmAnimation_Tick starts it when
            ' the form reaches its stop.
            fNotifier.Show()
            tmAnimation.Start()
        Else
            fNotifier.Opacity = 1
            fNotifier.Location = New Point(Screen.PrimaryScreen.WorkingArea.Right - Me.Size.Width - 5, Screen.PrimaryScreen.WorkingArea.Bottom - Me.Size.Height - 5)
            fNotifier.Show()
            tmWait.Start()
        End If
    End Sub

    ''' <summary>
    ''' Copies a preset pair of colors to the form for each single SquareBorder value; values
    ''' without a branch leave the form's colors unchanged.
    ''' </summary>
    Private Sub SetStyle()
        If Style = iFormNotifier.nStyle.SquareBorderBlack Then
            fNotifier.StyleColor1 = Color.DimGray
            fNotifier.StyleColor2 = Color.Black
        ElseIf Style = iFormNotifier.nStyle.SquareBorderBlue Then
            fNotifier.StyleColor1 = Color.MidnightBlue
            fNotifier.StyleColor2 = Color.Blue
        ElseIf Style = iFormNotifier.nStyle.SquareBorderGold Then
            fNotifier.StyleColor1 = Color.Gold
            fNotifier.StyleColor2 = Color.Yellow
        ElseIf Style = iFormNotifier.nStyle.SquareBorderOrange Then
            fNotifier.StyleColor1 = Color.DarkOrange
            fNotifier.StyleColor2 = Color.Orange
        ElseIf Style = iFormNotifier.nStyle.SquareBorderRed Then
            fNotifier.StyleColor1 = Color.DarkRed
            fNotifier.StyleColor2 = Color.Red
        ElseIf Style = iFormNotifier.nStyle.SquareBorderSilver Then
            fNotifier.StyleColor1 = Color.Silver
            fNotifier.StyleColor2 = Color.LightGray
        ElseIf Style = iFormNotifier.nStyle.SquareBorderSmoke Then
            fNotifier.StyleColor1 = Color.Gainsboro
            fNotifier.StyleColor2 = Color.WhiteSmoke
        End If
    End Sub

    ''' <summary>
    ''' The form is hidden before Close is raised, so a handler that calls Show again is not undone
    ''' by this hide. The timers stop and the next Show appears again.
    ''' </summary>
    Private Sub fNotifier_CloseClick() Handles fNotifier.CloseClick
        tmWait.Stop()
        tmAnimation.Stop()
        bAppearing = True
        fNotifier.Hide()
        RaiseEvent Close()
    End Sub

    ''' <summary>
    ''' Passes the form's link click on; the form stays shown.
    ''' </summary>
    Private Sub fNotifier_LinkClick() Handles fNotifier.LinkClick
        RaiseEvent LinkClicked()
    End Sub

    ''' <summary>
    ''' Opacity grows with how far the top edge sits above the working-area bottom, divided by
    ''' Size.Height plus 10. With Size.Height 100 and the form stopped at 106 pixels above, it
    ''' returns 106 * 100 / 110 / 100, about 0.96, so a slide-in never reaches full opacity.
    ''' </summary>
    Private Function GetOpacityFromPosition() As Single
        ' Pixels from the working-area bottom up to the form's top, 0 at the start of a slide-in
        ' so opacity starts at 0; VB's / gives a floating result, so nothing is lost to integer
        ' division.
        Dim i As Integer = Screen.PrimaryScreen.WorkingArea.Bottom - fNotifier.Top
        Return (i * 100 / (szSize.Height + 10)) / 100
    End Function

    ''' <summary>
    ''' Stopping tmWait holds the form up while the pointer is on it; during appearing that timer is
    ''' not running and the stop does nothing.
    ''' </summary>
    Private Sub fNotifier_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles fNotifier.MouseEnter
        bMouseIsOn = True
        tmWait.Stop()
    End Sub

    ''' <summary>
    ''' Leaving restarts the full Delay countdown from zero, unless the form is hidden or still
    ''' moving: the end of appearing starts it then, and a hide goes on.
    ''' </summary>
    Private Sub fNotifier_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles fNotifier.MouseLeave
        bMouseIsOn = False
        If fNotifier.Visible And Not tmAnimation.Enabled Then tmWait.Start()
    End Sub

    ''' <summary>
    ''' Stops itself first so it acts once per start; with Animate on, bAppearing was set False when
    ''' appearing ended, so restarting tmAnimation begins the disappearing phase.
    ''' </summary>
    Private Sub tmWait_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmWait.Tick
        tmWait.Stop()
        If Animate Then
            tmAnimation.Start()
        Else
            fNotifier.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Each tick takes one step of the phase chosen by AnimationType and bAppearing; a phase ends
    ''' by stopping this timer and either starting tmWait or hiding the form.
    ''' </summary>
    Private Sub tmAnimation_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmAnimation.Tick
        If AnimationType = NotifierAnimationType.FadeSlide Then
            If bAppearing Then
                fNotifier.Top -= 2
                fNotifier.Opacity = GetOpacityFromPosition()
                ' Appearing stops once the bottom edge is more than 5 pixels above the
                ' working-area bottom; for Height 100 that means Top below Bottom - 105, reached
                ' at Bottom - 106 after 53 steps of 2.
                If fNotifier.Top + fNotifier.Height + 5 < Screen.PrimaryScreen.WorkingArea.Bottom Then
                    tmAnimation.Stop()
                    bAppearing = False
                    iMaxPosition = fNotifier.Top
                    ' Saved so a mouse that returns during the slide-out can snap the form back to
                    ' this state.
                    dMaxOpacity = fNotifier.Opacity
                    tmWait.Start()
                End If
            Else
                ' With the mouse on the form during the hide, it jumps back to where appearing
                ' ended and the timer stops; the next mouse leave starts tmWait, whose tick starts
                ' the hide again.
                If bMouseIsOn Then
                    fNotifier.Top = iMaxPosition
                    fNotifier.Opacity = dMaxOpacity
                    tmAnimation.Stop()
                Else
                    fNotifier.Top += 2
                    fNotifier.Opacity = GetOpacityFromPosition()
                    ' The hide ends once the top passes the working-area bottom; from Bottom - 106
                    ' that is Bottom + 2 after 54 steps.
                    If fNotifier.Top > Screen.PrimaryScreen.WorkingArea.Bottom Then
                        tmAnimation.Stop()
                        fNotifier.Hide()
                        ' A completed hide resets bAppearing, as a close-button hide does.
                        bAppearing = True
                    End If
                End If
            End If
        ElseIf AnimationType = NotifierAnimationType.Slide Then
            If bAppearing Then
                ' Same climb as FadeSlide without touching opacity, which Show set to 1.
                fNotifier.Top -= 2
                If fNotifier.Top + fNotifier.Height + 5 < Screen.PrimaryScreen.WorkingArea.Bottom Then
                    tmAnimation.Stop()
                    bAppearing = False
                    iMaxPosition = fNotifier.Top
                    tmWait.Start()
                End If
            Else
                ' Only the position is restored here, as Slide never changes opacity.
                If bMouseIsOn Then
                    fNotifier.Top = iMaxPosition
                    tmAnimation.Stop()
                Else
                    fNotifier.Top += 2
                    If fNotifier.Top > Screen.PrimaryScreen.WorkingArea.Bottom Then
                        tmAnimation.Stop()
                        fNotifier.Hide()
                        bAppearing = True
                    End If
                End If
            End If
        ElseIf AnimationType = NotifierAnimationType.Fade Then
            If bAppearing Then
                ' Starting from 0, opacity reaches 1 after about 100 ticks, so the fade-in lasts
                ' at least 100 times Speed milliseconds.
                fNotifier.Opacity += 0.01
                If fNotifier.Opacity = 1 Then
                    tmAnimation.Stop()
                    bAppearing = False
                    dMaxOpacity = fNotifier.Opacity
                    tmWait.Start()
                End If
            Else
                If bMouseIsOn Then
                    ' dMaxOpacity is 1 after a Fade in, so the form returns to full opacity.
                    fNotifier.Opacity = dMaxOpacity
                    tmAnimation.Stop()
                Else
                    ' Fading out takes about 100 ticks in the same way, and the form is hidden
                    ' once the opacity reads 0.
                    fNotifier.Opacity -= 0.01
                    If fNotifier.Opacity = 0 Then
                        tmAnimation.Stop()
                        fNotifier.Hide()
                        bAppearing = True
                    End If
                End If
            End If
        End If
    End Sub
#End Region


End Class
