''' <summary>
''' Drives iFormFadeEngine on real shown forms and pumps the message loop with WaitFor until each
''' completion event fires. The tests cover fading the engine's own form in, then out with closing;
''' a fade-in bounded by start opacity, end opacity and step size; fading a second form in and out
''' without disposing it; and a crossfade that moves the new form onto the old one.
''' </summary>
Public Class FadeEngineTests
    Private Shared Function ShownForm() As Form
        ' ShowInTaskbar False keeps the forms the tests open off the taskbar.
        Dim f As New Form With {.ShowInTaskbar = False}
        f.Show()
        Return f
    End Function

    <Fact>
    Public Sub NewEngine_FadesFormIn_ThenOutAndClosesIt()
        Dim f = ShownForm()
        Dim engine As New iFormFadeEngine With {.Form = f}
        Dim fadedIn, fadedOut As Boolean
        AddHandler engine.FadeInComplete, Sub() fadedIn = True
        AddHandler engine.FadeOutComplete, Sub() fadedOut = True

        engine.FadeIn()
        ' This is checked before any message is pumped, so the opacity has already dropped close
        ' to zero by the time FadeIn returns.
        Assert.True(f.Opacity < 0.1)
        Assert.True(WaitFor(Function() fadedIn))
        Assert.Equal(1.0, f.Opacity, 2)

        engine.Fadeout(True)
        ' Closed is already true as soon as Fadeout returns, before the fade has run.
        Assert.True(engine.Closed)
        Assert.True(WaitFor(Function() fadedOut))
        Assert.Equal(0.0, f.Opacity, 2)
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub StartEndAndIncrement_StopFadeInAtEndOpacity()
        Dim f = ShownForm()
        Dim engine As New iFormFadeEngine With {.Form = f, .StartOpacity = 20, .EndOpacity = 80, .FadeIncrement = 0.05}
        Dim ticks As Integer, fadedIn As Boolean
        AddHandler engine.FadingIn, Sub() ticks += 1
        AddHandler engine.FadeInComplete, Sub() fadedIn = True

        engine.FadeIn()
        Assert.True(WaitFor(Function() fadedIn))
        Assert.Equal(0.8, f.Opacity, 2)
        ' Going from 0.2 to 0.8 in steps of 0.05 takes 0.6 / 0.05 = 12 ticks of FadingIn.
        Assert.Equal(12, ticks)

        ' A step that does not divide the gap stops at the end value too.
        ticks = 0
        fadedIn = False
        engine.FadeIncrement = 0.07
        engine.FadeIn()
        Assert.True(WaitFor(Function() fadedIn))
        Assert.Equal(0.8, f.Opacity, 2)
        ' 0.6 / 0.07 is about 8.6, so a ninth full step would pass 0.8. The test expects nine
        ' ticks and a stop at exactly 0.8.
        Assert.Equal(9, ticks)
        f.Close()
    End Sub

    <Fact>
    Public Sub FadeNewFormIn_ShowsAndFadesIn_FadeNewFormOut_FadesOutAndHides()
        Dim engine As New iFormFadeEngine
        Dim second As New Form With {.ShowInTaskbar = False}
        Dim fadedIn, fadedOut As Boolean
        AddHandler engine.NewFormFadeInComplete, Sub() fadedIn = True
        AddHandler engine.NewFormFadeOutComplete, Sub() fadedOut = True

        engine.FadeNewFormIn(second)
        Assert.True(second.Visible)
        Assert.True(WaitFor(Function() fadedIn))
        Assert.Equal(1.0, second.Opacity, 2)

        engine.FadeNewFormOut(second)
        Assert.True(WaitFor(Function() fadedOut))
        Assert.False(second.Visible)
        ' Fading a new form out hides it but does not dispose it, unlike Fadeout(True) on the
        ' engine's own form.
        Assert.False(second.IsDisposed)
        second.Close()
    End Sub

    <Fact>
    Public Sub Crossfade_PutsNewFormAtOldOne_FadesBetweenThem_HidesOld()
        Dim first = ShownForm()
        first.Location = New Point(120, 80)
        Dim second As New Form With {.ShowInTaskbar = False}
        Dim engine As New iFormFadeEngine
        Dim done As Boolean
        AddHandler engine.CrossFadeComplete, Sub() done = True

        engine.Crossfade(first, second)
        ' This is checked right after Crossfade returns, so the new form is placed and shown
        ' before the fade runs.
        Assert.Equal(first.Location, second.Location)
        Assert.True(second.Visible)
        Assert.True(WaitFor(Function() done))
        Assert.False(first.Visible)
        Assert.Equal(1.0, second.Opacity, 2)
        first.Close()
        second.Close()
    End Sub
End Class
