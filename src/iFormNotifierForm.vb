' Draws a notification window and handles its mouse input, taking every colour, font, text, image
' and size from the iFormNotifier passed to the constructor. Paint picks one of three drawings by
' Parent.Style: None adds a gradient strip along the top, FixedSingle draws a plain bordered
' client, and any other style draws a banded frame around a client area inset by 5 pixels. Image,
' message and title are then drawn on top. rcText and rcClose use the same style test for both
' drawing and hit-testing, and MouseMove sets hover flags that Paint reads. rcText depends on
' iHeightOfTitle, which only Paint sets, so before the first paint the message area is laid out as
' if the title had zero height.
<System.ComponentModel.DesignTimeVisible(False)> _
Partial Public Class iFormNotifierForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every layout property and paint step reads Parent, so it must not be Nothing once the form
    ''' is shown or moved over.
    ''' </summary>
    Public Sub New(ByVal Parent As iFormNotifier)
        MyBase.New()
        InitializeComponent()

        pParent = Parent
        ' With these three styles, all drawing happens in the Paint handler into an off-screen
        ' buffer, and any resize redraws the whole form. The width-based layout of rcText and
        ' rcClose needs that full redraw. The buffer also keeps the Invalidate on every mouse move
        ' from flickering.
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.ShowInTaskbar = False
    End Sub

    ''' <summary>
    ''' Both events are raised only from MouseUp. The form itself neither closes nor navigates, so
    ''' listeners must act on them.
    ''' </summary>
    Public Event LinkClick()
    Public Event CloseClick()

    ''' <summary>
    ''' MouseMove writes these hover flags and Paint reads them. bMouseOnClose is only updated while
    ''' Parent.CloseButton is on, so it keeps its last value when the button is switched off.
    ''' </summary>
    Private bMouseOnClose As Boolean = False
    Private bMouseOnLink As Boolean = False
    Private bMouseOnOptions As Boolean = False
    ''' <summary>
    ''' Set only in Paint from the title font's line height, and read by rcText. Mouse hit-tests
    ''' therefore use the height from the most recent paint.
    ''' </summary>
    Private iHeightOfTitle As Integer

    Private pParent As iFormNotifier
    Public Property Parent() As iFormNotifier
        Get
            Return pParent
        End Get
        Set(ByVal Value As iFormNotifier)
            pParent = Value
        End Set
    End Property

    ''' <summary>
    ''' StyleColor1 and StyleColor2 are read only by the third style branch of Paint: StyleColor1 is
    ''' the top and bottom stop of the frame gradient and StyleColor2 the middle stop.
    ''' </summary>
    Private clStyle1 As Color
    Public Property StyleColor1() As Color
        Get
            Return clStyle1
        End Get
        Set(ByVal Value As Color)
            clStyle1 = Value
        End Set
    End Property

    Private clStyle2 As Color
    Public Property StyleColor2() As Color
        Get
            Return clStyle2
        End Get
        Set(ByVal Value As Color)
            clStyle2 = Value
        End Set
    End Property

    ''' <summary>
    ''' The message area starts below the title: top padding counted twice, plus the title height.
    ''' Its width leaves 16 pixels at the right. The height always subtracts SlintHeight, even for
    ''' styles that draw no slint. For example, with no image, a 300x100 form, all padding 5, a
    ''' title height of 15 and SlintHeight 20, the non-None rectangle is X=10, Y=30, W=264, H=44.
    ''' </summary>
    Private ReadOnly Property rcText() As RectangleF
        Get
            Dim rcTextAndImageNotSlim As New RectangleF( _
                Parent.ImagePosition.X + Parent.ImageSize.Width + Parent.TextPadding.Left + 5, _
                Parent.TextPadding.Top + Parent.TextPadding.Top + iHeightOfTitle + 5, _
                Me.Width - Parent.ImageSize.Width - Parent.ImagePosition.X - 16 - 5 - Parent.TextPadding.Left - Parent.TextPadding.Right - 5, _
                Me.Height - Parent.SlintHeight - Parent.TextPadding.Top - Parent.TextPadding.Top - iHeightOfTitle - 1 - 5 - Parent.TextPadding.Bottom)
            Dim rcTextAndImageSlim As New RectangleF( _
                Parent.ImagePosition.X + Parent.ImageSize.Width + Parent.TextPadding.Left + 5, _
                Parent.TextPadding.Top + Parent.TextPadding.Top + iHeightOfTitle + Parent.SlintHeight, _
                Me.Width - Parent.ImageSize.Width - Parent.ImagePosition.X - 16 - 5 - Parent.TextPadding.Left - Parent.TextPadding.Right, _
                Me.Height - Parent.SlintHeight - Parent.TextPadding.Top - Parent.TextPadding.Top - iHeightOfTitle - 1 - Parent.TextPadding.Bottom)

            Dim rcTextNoImageNotSlim As New RectangleF( _
                Parent.TextPadding.Left + 5, _
                Parent.TextPadding.Top + Parent.TextPadding.Top + iHeightOfTitle + 5, _
                Me.Width - 16 - 5 - Parent.TextPadding.Left - Parent.TextPadding.Right - 5, _
                Me.Height - Parent.SlintHeight - Parent.TextPadding.Top - Parent.TextPadding.Top - iHeightOfTitle - 1 - 5 - Parent.TextPadding.Bottom)
            Dim rcTextNoImageSlim As New RectangleF( _
                Parent.TextPadding.Left, _
                Parent.TextPadding.Top + Parent.TextPadding.Top + iHeightOfTitle + Parent.SlintHeight, _
                Me.Width - 16 - 5 - Parent.TextPadding.Left - Parent.TextPadding.Right, _
                Me.Height - Parent.SlintHeight - Parent.TextPadding.Top - Parent.TextPadding.Top - iHeightOfTitle - 1 - Parent.TextPadding.Bottom)

            ' Not binds more loosely than =, so this test reduces to Style <> None. Every style
            ' except None therefore gets the rectangles with the extra 5-pixel margins.
            If (Not Parent.Image Is Nothing) Then
                If (Not Parent.Style = iFormNotifier.nStyle.None) Or (Parent.Style = iFormNotifier.nStyle.FixedSingle) Then
                    Return rcTextAndImageNotSlim
                Else
                    Return rcTextAndImageSlim
                End If
            Else
                If (Not Parent.Style = iFormNotifier.nStyle.None) Or (Parent.Style = iFormNotifier.nStyle.FixedSingle) Then
                    Return rcTextNoImageNotSlim
                Else
                    Return rcTextNoImageSlim
                End If
            End If
        End Get
    End Property


    ''' <summary>
    ''' The close box is always 16x16. For styles other than None it sits at X=Width-23, Y=6. For
    ''' None it sits at X=Width-21, below the slint at Y=12+SlintHeight. On a 300-wide form with
    ''' SlintHeight 20, these are (277,6) and (279,32).
    ''' </summary>
    Private ReadOnly Property rcClose() As Rectangle
        Get
            Dim rcCloseNonSlim As New Rectangle( _
                Me.Width - 5 - 12 - 6, _
                6, _
                16, 16)
            Dim rcCloseSlim As New Rectangle( _
                Me.Width - 5 - 16, _
                12 + Parent.SlintHeight, _
                16, 16)

            ' The first test catches every style except None, so the ElseIf only ever handles None
            ' and one of the two branches always returns.
            If (Not Parent.Style = iFormNotifier.nStyle.None) Or (Parent.Style = iFormNotifier.nStyle.FixedSingle) Then
                Return rcCloseNonSlim
            ElseIf (Parent.Style = iFormNotifier.nStyle.FixedSingle) Or (Parent.Style = iFormNotifier.nStyle.None) Then
                Return rcCloseSlim
            End If
        End Get
    End Property

    ''' <summary>
    ''' Hover state is tracked against the same rectangles Paint uses, so the highlight and hand
    ''' cursor line up with what is drawn.
    ''' </summary>
    Private Sub iFormNotifierForm_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If Parent.CloseButton Then
            If rcClose.Contains(e.X, e.Y) Then
                bMouseOnClose = True
            Else
                bMouseOnClose = False
            End If
        End If

        If rcText.Contains(e.X, e.Y) Then
            bMouseOnLink = True
        Else
            bMouseOnLink = False
        End If

        ' The form repaints on every move, even when neither flag changed. Paint is where the
        ' cursor and the link colour are actually switched.
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' This can raise both events if the point lies in both areas. Close needs the close button
    ''' to show.
    ''' </summary>
    Private Sub iFormNotifierForm_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        ' MouseUp does not check which button was released, so any button can raise the events.
        If Parent.CloseButton AndAlso rcClose.Contains(e.X, e.Y) Then
            RaiseEvent CloseClick()
        End If
        If rcText.Contains(e.X, e.Y) Then
            RaiseEvent LinkClick()
        End If
    End Sub

    ''' <summary>
    ''' Paint draws the background for the current style, then the image, then the message and
    ''' title. It also refreshes iHeightOfTitle and the cursor as side effects.
    ''' </summary>
    Private Sub iFormNotifierForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim rect As New Rectangle(0, 0, Me.Width, Me.Height)
        Dim rcSlint As New Rectangle(0, 0, Me.Width, Parent.SlintHeight)
        ' Integer divided by 2.2 gives a Double, which is converted back to Integer with banker's
        ' rounding. For example, SlintHeight 20 gives 9.09, so the glass band is 9 rows tall.
        Dim rcSlintReflect As New Rectangle(0, 0, Me.Width, Parent.SlintHeight / 2.2)
        ' The form Padding insets the border rectangle, and the extra -1 keeps the right and
        ' bottom edges inside the form, because DrawRectangle covers width+1 and height+1 pixels.
        Dim rcForm As New Rectangle(Me.Padding.Left, Me.Padding.Top, Me.Width - Me.Padding.Left - Me.Padding.Right - 1, Me.Height - Me.Padding.Top - Me.Padding.Bottom - 1)

        ' Only the third style branch uses this 5-pixel inset area. It is where the client colour
        ' shows inside the coloured frame.
        Dim rcClientP5 As New Rectangle(rect.X + 5, rect.Y + 5, rect.Width - 10, rect.Height - 10)

        Dim rcStyleColorAreaSolid As New Rectangle(rect.X, rect.Y, rect.Width, rect.Height)

        e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        e.Graphics.CompositingMode = Drawing2D.CompositingMode.SourceOver
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        'Messy ClientBrush Defination
        Dim ClientBrush As Brush
        ' Every branch below fills with ClientBrush, so it is built once here and disposed after
        ' the With block.
        If Parent.ClientGradient Then
            ClientBrush = New Drawing2D.LinearGradientBrush( _
            rect, Parent.ClientGradientColor1, Parent.ClientGradientColor2, Parent.ClientGradientMode)
        Else
            ClientBrush = New SolidBrush(Parent.ClientGradientColor1)
        End If

        With e.Graphics
            ' A brush created here is disposed within this branch, because the slint is drawn only
            ' for the None style.
            If Parent.Style = iFormNotifier.nStyle.None Then
                ' Only this style draws the slint, so only it creates the slint brushes. A
                ' SlintHeight of 0 or 1 gives a rectangle with zero height here or in
                ' rcSlintReflect, and LinearGradientBrush throws on that, so here SlintHeight must
                ' be at least 2.
                Dim SlintBrush As Brush = New Drawing2D.LinearGradientBrush( _
                    rcSlint, Parent.SlintColor1, Parent.SlintColor2, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                Dim GlassyBrush As Brush = New Drawing2D.LinearGradientBrush( _
                    rcSlintReflect, Color.FromArgb(120, 255, 255, 255), Color.FromArgb(90, 255, 255, 255), System.Drawing.Drawing2D.LinearGradientMode.Vertical)

                'draw client
                .FillRectangle(ClientBrush, rect)

                'draw slint
                .FillRectangle(SlintBrush, rcSlint)
                If Parent.SlintGlassEffect Then
                    .FillRectangle(GlassyBrush, rcSlintReflect)
                End If
                SlintBrush.Dispose()
                GlassyBrush.Dispose()

                'draw border
                .DrawRectangle(New Pen(Parent.BorderColor), rcForm)

                'draw close
                If Parent.CloseButton Then

                    ' The hover look is a fill in the hover colour, a translucent white top band
                    ' 16/2.2, about 7 rows tall, and a border. The X is drawn in MessageColor
                    ' whether or not the mouse is over the box.
                    If bMouseOnClose Then
                        'draw close hover
                        .FillRectangle(New SolidBrush(Parent.ButtonHoverColor), rcClose)

                        'draw close hover glass effect
                        .FillRectangle( _
                            New SolidBrush(Color.FromArgb(100, 255, 255, 255)), _
                            New Rectangle(rcClose.X, rcClose.Y, rcClose.Width, rcClose.Height / 2.2))

                        'draw close hover border
                        .DrawRectangle(New Pen(Parent.ButtonBorderColor), rcClose)
                    End If

                    'draw close X
                    .DrawLine(New Pen(Parent.MessageColor, 2), rcClose.Left + 4, rcClose.Top + 4, rcClose.Right - 4, rcClose.Bottom - 4)
                    .DrawLine(New Pen(Parent.MessageColor, 2), rcClose.Left + 4, rcClose.Bottom - 4, rcClose.Right - 4, rcClose.Top + 4)

                End If

            ElseIf Parent.Style = iFormNotifier.nStyle.FixedSingle Then

                'draw client
                .FillRectangle(ClientBrush, rect)

                'draw border
                .DrawRectangle(New Pen(Parent.BorderColor), rcForm)

                'draw close
                If Parent.CloseButton Then

                    ' This is the same close-button drawing as the None style. rcClose already
                    ' places the box at Y=6 for this style.
                    If bMouseOnClose Then
                        'draw close hover
                        .FillRectangle(New SolidBrush(Parent.ButtonHoverColor), rcClose)

                        'draw close hover glass effect
                        .FillRectangle( _
                            New SolidBrush(Color.FromArgb(100, 255, 255, 255)), _
                            New Rectangle(rcClose.X, rcClose.Y, rcClose.Width, rcClose.Height / 2.2))

                        'draw close hover border
                        .DrawRectangle(New Pen(Parent.ButtonBorderColor), rcClose)
                    End If

                    'draw close X
                    .DrawLine(New Pen(Parent.MessageColor, 2), rcClose.Left + 4, rcClose.Top + 4, rcClose.Right - 4, rcClose.Bottom - 4)
                    .DrawLine(New Pen(Parent.MessageColor, 2), rcClose.Left + 4, rcClose.Bottom - 4, rcClose.Right - 4, rcClose.Top + 4)

                End If


            ElseIf (Not Parent.Style = iFormNotifier.nStyle.None) Or Parent.Style = iFormNotifier.nStyle.FixedSingle Then

                'draw client background
                Dim ClientBackground As Brush = New Drawing2D.LinearGradientBrush( _
                        rect, Color.White, Color.White, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                ' This branch handles any style other than None and FixedSingle. The brush is
                ' created with two white colours, but setting InterpolationColors replaces them
                ' with a three-stop vertical blend. GDI+ requires the blend's first position to be
                ' 0 and its last to be 1.
                With CType(ClientBackground, Drawing2D.LinearGradientBrush)
                    Dim pOutlookStyle As New Drawing2D.ColorBlend(3)
                    pOutlookStyle.Positions(0) = 0.0!
                    pOutlookStyle.Colors(0) = StyleColor1
                    pOutlookStyle.Positions(1) = 0.5!
                    pOutlookStyle.Colors(1) = StyleColor2
                    pOutlookStyle.Positions(2) = 1.0!
                    pOutlookStyle.Colors(2) = StyleColor1
                    .InterpolationColors = pOutlookStyle
                End With
                ' The blended frame covers the whole form. The client fill drawn after it covers
                ' everything except the 5-pixel margin.
                .FillRectangle(ClientBackground, rcStyleColorAreaSolid)
                ClientBackground.Dispose()
                ' A translucent white gradient over the top half, inset 1 pixel on each side,
                ' gives the frame a gloss. On a 100-high form it covers rows 0 to 49.
                .FillRectangle( _
                    New Drawing2D.LinearGradientBrush( _
                        New Rectangle(rcStyleColorAreaSolid.X + 1, rcStyleColorAreaSolid.Y, rcStyleColorAreaSolid.Width - 2, rcStyleColorAreaSolid.Height / 2), _
                        Color.FromArgb(35, 255, 255, 255), Color.FromArgb(80, 255, 255, 255), System.Drawing.Drawing2D.LinearGradientMode.Vertical), _
                        New Rectangle(rcStyleColorAreaSolid.X + 1, rcStyleColorAreaSolid.Y, rcStyleColorAreaSolid.Width - 2, rcStyleColorAreaSolid.Height / 2))

                'draw client
                .FillRectangle(ClientBrush, rcClientP5)

                'draw client highlights

                Dim ClientHighLight As Brush = New Drawing2D.LinearGradientBrush( _
                        New Rectangle(rcClientP5.X, rcClientP5.Y, 2, rcClientP5.Height), _
                        Color.White, Color.White, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
                ' A dark blend that is faintest at both ends and darkest in the middle shades the
                ' left and right edges of the inset client area.
                With CType(ClientHighLight, Drawing2D.LinearGradientBrush)
                    Dim pOutlookStyle As New Drawing2D.ColorBlend(3)
                    pOutlookStyle.Positions(0) = 0.0!
                    pOutlookStyle.Colors(0) = Color.FromArgb(20, 0, 0, 0)
                    pOutlookStyle.Positions(1) = 0.5!
                    pOutlookStyle.Colors(1) = Color.FromArgb(120, 0, 0, 0)
                    pOutlookStyle.Positions(2) = 1.0!
                    pOutlookStyle.Colors(2) = Color.FromArgb(20, 0, 0, 0)
                    .InterpolationColors = pOutlookStyle
                End With
                ' The two 3-pixel strips sit just inside the left and right edges of rcClientP5. A
                ' 2-pixel dark line across its top follows.
                .FillRectangle(ClientHighLight, New Rectangle(rcClientP5.X, rcClientP5.Y, 3, rcClientP5.Height))
                .FillRectangle(ClientHighLight, New Rectangle(rcClientP5.X + rcClientP5.Width - 3, rcClientP5.Y, 3, rcClientP5.Height))
                ClientHighLight.Dispose()
                .DrawLine(New Pen(Color.FromArgb(150, 0, 0, 0), 2), rcClientP5.X, rcClientP5.Y, rcClientP5.X + rcClientP5.Width, rcClientP5.Y)

                'draw close
                If Parent.CloseButton Then

                    If bMouseOnClose Then
                        'draw close hover
                        .FillRectangle(New SolidBrush(Parent.ButtonHoverColor), rcClose)

                        'draw close hover glass effect
                        .FillRectangle( _
                            New SolidBrush(Color.FromArgb(100, 255, 255, 255)), _
                            New Rectangle(rcClose.X, rcClose.Y, rcClose.Width, rcClose.Height / 2.2))

                        'draw close hover border
                        .DrawRectangle(New Pen(Parent.ButtonBorderColor), rcClose)
                    End If

                    'draw close X
                    .DrawLine(New Pen(Parent.MessageColor, 2), rcClose.Left + 4, rcClose.Top + 4, rcClose.Right - 4, rcClose.Bottom - 4)
                    .DrawLine(New Pen(Parent.MessageColor, 2), rcClose.Left + 4, rcClose.Bottom - 4, rcClose.Right - 4, rcClose.Top + 4)

                End If

            End If

            ' Styles other than None draw the image shifted by 5 and enlarged by 5 pixels. For
            ' example, a 32x32 image at (5,5) is drawn at (10,10) and 37x37. The None style draws
            ' it at its exact position and size.
            If Not (Parent.Image Is Nothing) Then
                If (Not Parent.Style = iFormNotifier.nStyle.None) Or (Parent.Style = iFormNotifier.nStyle.FixedSingle) Then
                    .DrawImage(Parent.Image, Parent.ImagePosition.X + 5, Parent.ImagePosition.Y + 5, Parent.ImageSize.Width + 5, Parent.ImageSize.Height + 5)
                Else
                    .DrawImage(Parent.Image, Parent.ImagePosition.X, Parent.ImagePosition.Y, Parent.ImageSize.Width, Parent.ImageSize.Height)
                End If
            End If

            ' The height of one line of the title font is measured here, before rcText is read
            ' below, so this paint lays out the message with the current title height.
            iHeightOfTitle = CInt(.MeasureString("A", Parent.TitleFont).Height)
            Dim iLeftTextPadding As Integer
            ' The title's left edge follows the image when there is one. The non-None branch below
            ' adds 5 more pixels, which matches rcText's X for that case.
            If (Not Parent.Image Is Nothing) Then
                iLeftTextPadding = Parent.ImagePosition.X + Parent.ImageSize.Width + Parent.TextPadding.Left
            Else
                iLeftTextPadding = Parent.TextPadding.Left
            End If

            ' The hand cursor and the link hover colour appear only while the pointer is inside
            ' rcText. DrawString wraps and clips the message to that rectangle.
            If bMouseOnLink Then
                Me.Cursor = Cursors.Hand
                .DrawString(Parent.MessageText, Parent.MessageFont, _
                    New SolidBrush(Parent.LinkHoverColor), rcText)
            Else
                Me.Cursor = Cursors.Default
                .DrawString(Parent.MessageText, Parent.MessageFont, _
                    New SolidBrush(Parent.MessageColor), rcText)
            End If

            ' For styles other than None, the title sits 5 pixels in from the padding. For None,
            ' it sits below the slint at TextPadding.Top + SlintHeight.
            If (Not Parent.Style = iFormNotifier.nStyle.None) Or (Parent.Style = iFormNotifier.nStyle.FixedSingle) Then
                .DrawString(Parent.TitleText, Parent.TitleFont, _
                    New SolidBrush(Parent.TitleColor), iLeftTextPadding + 5, Parent.TextPadding.Top + 5)
            Else
                .DrawString(Parent.TitleText, Parent.TitleFont, _
                    New SolidBrush(Parent.TitleColor), iLeftTextPadding, Parent.TextPadding.Top + Parent.SlintHeight)
            End If

        End With
        ' ClientBrush is disposed only after all branches are done, because every style fills with
        ' it.
        ClientBrush.Dispose()

    End Sub
End Class
