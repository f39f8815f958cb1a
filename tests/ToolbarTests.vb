''' <summary>
''' Checks the hover toolbar that iFormImageBox holds as a child control: when pointer moves show or
''' hide it; how KeepToolBarVisible, ToolBar and ImageContextMenu affect each other; whether its
''' buttons run the box's menu commands; and how its colour and alpha paint over the image. Pointer
''' moves reach the box's protected OnMouseMove through Raise. Each box sits on a shown form, so
''' visibility and drawing are real.
''' </summary>
Public Class ToolbarTests
    Private Shared Sub MoveTo(ByVal box As iFormImageBox, ByVal x As Integer, ByVal y As Integer)
        ' With no button and zero clicks, this is a plain move to the given point relative to the
        ' box.
        Raise(box, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, x, y, 0))
    End Sub

    Private Shared Function Tools(ByVal box As iFormImageBox) As iFormImageBoxTools
        ' Single fails unless the box holds exactly one toolbar.
        Return box.Controls.OfType(Of iFormImageBoxTools)().Single()
    End Function

    Private Shared Function Button(ByVal bar As iFormImageBoxTools, ByVal text As String) As ToolStripItem
        Return bar.Items.Cast(Of ToolStripItem)().Single(Function(i) i.Text = text)
    End Function

    <Fact>
    Public Sub Toolbar_ShowsOnHover_KeepToolBarVisible_ToolBarOff_ContextMenuInstead()
        Using f As New Form
            Dim box As New iFormImageBox With {.Size = New Size(200, 150), .Image = TestImage()}
            f.Controls.Add(box)
            f.Show()
            Assert.False(Tools(box).Visible)
            Assert.Null(box.ContextMenuStrip)

            MoveTo(box, 100, 50)
            Assert.True(Tools(box).Visible)
            MoveTo(box, 100, 145)
            ' The bar shows at y 50, but near the bottom of the 150 px tall box it hides again.
            Assert.False(Tools(box).Visible)

            box.KeepToolBarVisible = True
            MoveTo(box, 100, 145)
            ' KeepToolBarVisible keeps the bar up even where a move would hide it.
            Assert.True(Tools(box).Visible)

            box.KeepToolBarVisible = False
            box.ToolBar = False
            MoveTo(box, 100, 50)
            Assert.False(Tools(box).Visible)

            box.ImageContextMenu = True
            Assert.Same(box.cms1, box.ContextMenuStrip)
            box.KeepToolBarVisible = False
            ' Clearing KeepToolBarVisible leaves the context menu in place. Turning ToolBar back
            ' on is what switches ImageContextMenu off and removes the menu.
            Assert.Same(box.cms1, box.ContextMenuStrip)
            box.ToolBar = True
            Assert.False(box.ImageContextMenu)
            Assert.Null(box.ContextMenuStrip)
        End Using
    End Sub

    <Fact>
    Public Sub ToolbarButtons_RunTheMenuCommands()
        Using f As New Form
            Dim box As New iFormImageBox With {.Size = New Size(200, 150), .Image = TestImage(), .KeepToolBarVisible = True}
            f.Controls.Add(box)
            f.Show()
            Dim bar = Tools(box)
            Dim copied As Boolean
            AddHandler box.ImageCopied, Sub() copied = True

            Button(bar, "Copy").PerformClick()
            Assert.True(copied)
            Button(bar, "Rotate 90").PerformClick()
            Assert.Equal(New Size(48, 64), box.Image.Size)
            ' The rotate button acts like the menu item, so the 64x48 image and the box both
            ' become 48x64, with red at (47, 0).
            Assert.Equal(New Size(48, 64), box.Size)
            Button(bar, "Flip Horizontally").PerformClick()
            ' Flipping the 48 px wide image moves red from column 47 to column 0. The vertical
            ' flip over 64 rows then moves it from row 0 to row 63.
            Assert.Equal(Color.Red.ToArgb(), CType(box.Image, Bitmap).GetPixel(0, 0).ToArgb())
            Button(bar, "Flip Vertically").PerformClick()
            Assert.Equal(Color.Red.ToArgb(), CType(box.Image, Bitmap).GetPixel(0, 63).ToArgb())

            Dim sizes = CType(Button(bar, "Size Mode"), ToolStripDropDownButton)
            ' The drop-down fills its items from the size combo only when it opens, so it must be
            ' shown before an item is looked up.
            sizes.ShowDropDown()
            sizes.DropDownItems.Cast(Of ToolStripItem)().Single(Function(i) i.Text = "Zoom Image").PerformClick()
            Assert.Equal(PictureBoxSizeMode.Zoom, box.SizeMode)
        End Using
    End Sub

    <Fact>
    Public Sub ToolBarColorAndAlpha_PaintBarHalfTransparentOverImage_TransparentColourShowsImage()
        Using f As New Form
            Dim box As New iFormImageBox With {.Size = New Size(200, 150), .Image = TestImage(), .SizeMode = PictureBoxSizeMode.StretchImage}
            f.Controls.Add(box)
            f.Show()
            box.ToolBarColor = Color.Red
            box.ToolBarAlpha = 120
            box.KeepToolBarVisible = True
            Using bmp As New Bitmap(200, 25)
                Tools(box).DrawToBitmap(bmp, New Rectangle(0, 0, 200, 25))
                Dim pixel = bmp.GetPixel(100, 20)
                ' Red at 120 of 255 over the blue image: both show.
                Assert.InRange(CInt(pixel.R), 100, 140)
                ' Blending red at alpha 120 over pure blue gives about 255 × 120 / 255 = 120 red
                ' and 255 × 135 / 255 = 135 blue. Each value sits in the middle of its range.
                Assert.InRange(CInt(pixel.B), 115, 155)

                ' Transparent leaves the image as it is under the bar.
                box.ToolBarColor = Color.Transparent
                ' Setting ToolBarColor to Transparent also sets ToolBarAlpha to 0, so the pixel
                ' under the bar stays pure blue.
                Assert.Equal(0, box.ToolBarAlpha)
                Tools(box).DrawToBitmap(bmp, New Rectangle(0, 0, 200, 25))
                Assert.Equal(Color.Blue.ToArgb(), bmp.GetPixel(100, 20).ToArgb())
            End Using
        End Using
    End Sub
End Class
