''' <summary>
''' Shows iFormNotifier pop-ups and drives them the way the window would, calling the pop-up's
''' protected mouse handlers through Raise and pumping messages with WaitFor. The pop-up is looked
''' up among the open forms, and the same form object is used again after it hides and is shown
''' anew. The tests cover its size and place, each animation type, the delay and how the pointer
''' holds it off, the close button, the message click, and the painting of two styles.
''' </summary>
Public Class NotifierTests
    Private Shared Function NewNotifier() As iFormNotifier
        ' A 300 ms delay keeps the hide tests short. Tests that must click or paint first raise it
        ' to 5000.
        Return New iFormNotifier With {.TitleText = "Hello", .MessageText = "World", .Delay = 300}
    End Function

    ''' <summary>The pop-up of this notifier, found the way the program sees it: as an open form.</summary>
    Private Shared Function PopUp(ByVal n As iFormNotifier) As iFormNotifierForm
        ' Single fails if this notifier has no open pop-up, or more than one.
        Return Application.OpenForms.OfType(Of iFormNotifierForm)().Single(Function(f) f.Parent Is n)
    End Function

    Private Shared Sub Click(ByVal f As Form, ByVal x As Integer, ByVal y As Integer)
        ' Raise calls the form's protected OnMouseUp directly, so the click needs no real pointer
        ' and lands at the given x, y relative to the form.
        Raise(f, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

    <Fact>
    Public Sub Show_WithoutAnimation_PutsBorderlessPopUpAtBottomRight_HidesAfterDelay()
        Dim n = NewNotifier()
        n.Show()
        Dim f = PopUp(n)
        Dim area = Screen.PrimaryScreen.WorkingArea
        Assert.True(f.Visible)
        Assert.Equal(FormBorderStyle.None, f.FormBorderStyle)
        Assert.True(f.TopMost)
        Assert.Equal(New Size(400, 100), f.Size)
        ' The 400x100 pop-up sits 5 px in from the right and bottom edges of the primary screen's
        ' working area.
        Assert.Equal(New Point(area.Right - 405, area.Bottom - 105), f.Location)
        Assert.True(WaitFor(Function() Not f.Visible, 3000))
    End Sub

    <Theory>
    <InlineData(iFormNotifier.NotifierAnimationType.Slide)>
    <InlineData(iFormNotifier.NotifierAnimationType.Fade)>
    <InlineData(iFormNotifier.NotifierAnimationType.FadeSlide)>
    Public Sub Show_Animated_ComesInAtBottomRight_AndLeavesAfterDelay(ByVal type As iFormNotifier.NotifierAnimationType)
        Dim n = NewNotifier()
        n.Animate = True
        n.AnimationType = type
        n.Show()
        Dim f = PopUp(n)
        Dim area = Screen.PrimaryScreen.WorkingArea
        If type = iFormNotifier.NotifierAnimationType.Slide Then
            Assert.Equal(1.0, f.Opacity, 2)
        Else
            ' Slide comes in at full opacity, while both fade types start at 0.
            Assert.Equal(0.0, f.Opacity, 2)
        End If

        ' Arrival means the bottom is at least 5 px above the working area's bottom and the form
        ' is nearly opaque. The left edge then matches the position used without animation.
        Assert.True(WaitFor(Function() f.Bottom + 5 <= area.Bottom AndAlso f.Opacity > 0.9, 5000))
        Assert.Equal(area.Right - 405, f.Left)
        Assert.True(WaitFor(Function() Not f.Visible, 8000))
    End Sub

    <Fact>
    Public Sub CloseButton_HidesAndRaisesClose_MessageClick_RaisesLinkClicked()
        Dim n = NewNotifier()
        n.Delay = 5000
        Dim closed, linked As Boolean
        AddHandler n.Close, Sub() closed = True
        AddHandler n.LinkClicked, Sub() linked = True
        n.Show()
        Dim f = PopUp(n)

        ' (50, 50) is inside the message area, away from the close button, so it counts only as a
        ' message click.
        Click(f, 50, 50)
        Assert.True(linked)
        Assert.False(closed)
        ' Style None puts the close button 16 px wide at Width - 21, 12 px below the 9 px slint.
        Click(f, 387, 29)
        ' With the 400 px width, the button spans x 379 to 395, so 387 is on it. The click must
        ' raise Close and hide the pop-up.
        Assert.True(closed)
        Assert.False(f.Visible)

        ' With no close button shown, a click there closes nothing.
        closed = False
        ' CloseButton is turned off, then Show runs again on the same pop-up form f.
        n.CloseButton = False
        n.Show()
        Click(f, 387, 29)
        Assert.False(closed)
        Assert.True(f.Visible)
        f.Hide()
    End Sub

    <Fact>
    Public Sub ClosedAfterSlidingIn_ShowSlidesInAgain()
        Dim n = NewNotifier()
        n.Animate = True
        n.AnimationType = iFormNotifier.NotifierAnimationType.Slide
        n.Delay = 5000
        n.Show()
        Dim f = PopUp(n)
        Dim area = Screen.PrimaryScreen.WorkingArea
        ' Waiting until the form has risen past the 5 px bottom margin means the slide-in is under
        ' way before the close.
        Assert.True(WaitFor(Function() f.Bottom + 5 < area.Bottom))
        Click(f, 387, 29)
        Assert.False(f.Visible)

        n.Show()
        ' A second Show after a close must run the slide again and bring the form back up.
        Assert.True(WaitFor(Function() f.Bottom + 5 < area.Bottom))
        Assert.True(f.Visible)
        f.Hide()
    End Sub

    <Fact>
    Public Sub PointerOnPopUp_HoldsItUp_LeavingStartsTheDelayAgain()
        Dim n = NewNotifier()
        n.Show()
        Dim f = PopUp(n)
        Raise(f, "OnMouseEnter", EventArgs.Empty)
        ' While the pointer is over the pop-up, 800 ms pass (well beyond the 300 ms delay) without
        ' it hiding.
        Assert.False(WaitFor(Function() Not f.Visible, 800))
        Raise(f, "OnMouseLeave", EventArgs.Empty)
        ' Once the pointer leaves, the delay runs again and the pop-up hides.
        Assert.True(WaitFor(Function() Not f.Visible, 3000))
    End Sub

    <Fact>
    Public Sub FixedSingle_PaintsWithoutSlint()
        Dim n = NewNotifier()
        n.Style = iFormNotifier.nStyle.FixedSingle
        n.SlintHeight = 0
        n.Delay = 5000
        n.Show()
        Dim f = PopUp(n)
        Using bmp As New Bitmap(f.Width, f.Height)
            f.DrawToBitmap(bmp, New Rectangle(Point.Empty, f.Size))
            ' With FixedSingle and no slint, a pixel 5 px from the top in the middle is plain
            ' white client.
            Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(200, 5).ToArgb())
        End Using
        f.Hide()
    End Sub

    <Fact>
    Public Sub PresetStyle_PaintsColouredFrameRoundWhiteClient()
        Dim n = NewNotifier()
        n.Style = iFormNotifier.nStyle.SquareBorderBlue
        n.Delay = 5000
        n.Show()
        Dim f = PopUp(n)
        Using bmp As New Bitmap(f.Width, f.Height)
            f.DrawToBitmap(bmp, New Rectangle(Point.Empty, f.Size))
            Dim frame = bmp.GetPixel(2, 50)
            ' (2, 50) lies on the left edge of the frame and must be mostly blue. (200, 80) lies
            ' inside the white client area.
            Assert.True(frame.B > 150 AndAlso frame.R < 100 AndAlso frame.G < 100, frame.ToString())
            Assert.Equal(Color.White.ToArgb(), bmp.GetPixel(200, 80).ToArgb())
        End Using
        f.Hide()
    End Sub
End Class
