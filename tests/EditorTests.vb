Imports System.ComponentModel
Imports System.Drawing.Design

Public Class EditorTests
    ''' <summary>The user moves the slider to a value and presses OK or Cancel.</summary>
    Private Shared Function Slide(ByVal value As Integer, ByVal button As String) As Action(Of Control)
        ' GridHost calls the returned action with the control that drops down. Single fails the
        ' test if that control holds more than one TrackBar, or no button with the given text.
        Return Sub(c)
                   c.Controls.OfType(Of TrackBar)().Single().Value = value
                   c.Controls.OfType(Of Button)().Single(Function(b) b.Text = button).PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub StartOpacity_OpensSliderAtCurrentPercent_OkTakesSlider_CancelKeepsOld()
        Dim engine As New iFormFadeEngine With {.StartOpacity = 45}
        Dim opened As String = Nothing, moved As String = Nothing
        Dim host As New GridHost(engine, "StartOpacity",
            Sub(c)
                ' This is read before the slide, so the label shows the value the editor opened
                ' with. IntegerBar's ValueChanged handler rewrites the label as the value plus a
                ' percent sign, so 45 gives "45%".
                opened = CType(c, IntegerBar).lbl1.Text
                Slide(70, "OK")(c)
                moved = CType(c, IntegerBar).lbl1.Text
            End Sub)

        Assert.Equal(70, host.Edit())
        Assert.Equal("45%", opened)
        Assert.Equal("70%", moved)
        ' Only GridHost.CloseDropDown sets Closed, so OK must have closed a drop-down that was
        ' showing.
        Assert.True(host.Closed)
        Assert.Equal(70, engine.StartOpacity)

        ' Edit wrote 70 back to the engine, so Cancel must return 70, the value from before this
        ' edit, not 20.
        host.User = Slide(20, "Cancel")
        Assert.Equal(70, host.Edit())
        Assert.Equal(70, engine.StartOpacity)
    End Sub

    <Fact>
    Public Sub ToolBarAlpha_EditsOnSliderUpTo255()
        Dim box As New iFormImageBox With {.ToolBarAlpha = 45}
        Dim host As New GridHost(box, "ToolBarAlpha", Slide(255, "OK"))
        Assert.Equal(255, host.Edit())
        Assert.Equal(255, box.ToolBarAlpha)
        host.User = Slide(0, "Cancel")
        Assert.Equal(255, host.Edit())
    End Sub

    <Theory>
    <InlineData(GetType(alphabarPropertyEditor), 175)>
    <InlineData(GetType(coloralphaPropertyEditor), 255)>
    <InlineData(GetType(sheenPropertyEditor), 100)>
    <InlineData(GetType(fadedSegmentPropertyEditor), 255)>
    <InlineData(GetType(integerbarPropertyEditor), 100)>
    Public Sub Editor_OkReturnsSliderUpToItsMaximum_CancelReturnsOld(ByVal editorType As Type, ByVal maximum As Integer)
        Dim editor = CType(Activator.CreateInstance(editorType), UITypeEditor)
        ' Every editor is handed the same ToolBarAlpha property. The slider goes to the row's
        ' maximum, so OK must return that number unchanged.
        Dim host As New GridHost(New iFormImageBox With {.ToolBarAlpha = 45}, "ToolBarAlpha", Slide(maximum, "OK"))
        Assert.Equal(UITypeEditorEditStyle.DropDown, editor.GetEditStyle(host))
        Assert.Equal(maximum, host.Edit(editor))
        host.User = Slide(10, "Cancel")
        ' The first edit stored the maximum, so getting it back from Cancel shows the old value
        ' returns.
        Assert.Equal(maximum, host.Edit(editor))
    End Sub

    <Fact>
    Public Sub ColorCollection_ShowsCount_AndOpensCollectionEditor()
        Dim colors As New iFormColorCollection From {Color.Red, Color.Green, Color.Blue}
        Assert.Equal("3 colors", TypeDescriptor.GetConverter(colors).ConvertToString(colors))
        Assert.IsType(Of iFormColorCollectionEditor)(TypeDescriptor.GetEditor(colors, GetType(UITypeEditor)))
    End Sub

    <Fact>
    Public Sub AlphaColorConverter_ShowsFixedText()
        Assert.Equal("My color", New iFormAlphaColorTypeConverter().ConvertToString(Color.Red))
    End Sub
End Class
