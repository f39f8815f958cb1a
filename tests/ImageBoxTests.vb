Imports System.Drawing.Imaging

''' <summary>
''' Each test builds its own box, and any files go to the temp folder under fixed names.
''' </summary>
Public Class ImageBoxTests
    Private Shared Function BoxWithImage() As iFormImageBox
        ' TestImage is 64x48 with only pixel (0, 0) red, so after a turn or flip, where the red
        ' pixel ends up shows how the image moved.
        Return New iFormImageBox With {.Size = New Size(200, 150), .Image = TestImage()}
    End Function

    <Fact>
    Public Sub LoadImage_ShowsFileAndFillsDetails_SaveImageAs_WritesFile()
        Dim path = IO.Path.Combine(IO.Path.GetTempPath(), "ifc_load.png")
        TestImage().Save(path, ImageFormat.Png)
        Dim box As New iFormImageBox
        Dim loaded As Integer
        AddHandler box.ImageLoaded, Sub() loaded += 1

        Assert.True(box.LoadImage(path))
        Assert.Equal(New Size(64, 48), box.Image.Size)
        Assert.Equal(path, box.ImageLocation)
        Assert.Equal("ifc_load.png", box.ImageName)
        ' ImageSize holds the file's length in bytes after the prefix, read here from the same
        ' file.
        Assert.Equal("Size: " & New IO.FileInfo(path).Length, box.ImageSize)
        Assert.StartsWith("Created: ", box.ImageCreated)
        Assert.Equal("Location: " & path, box.ImagePath)
        Assert.Equal("Type: .png Image", box.ImageType)
        Assert.Equal(1, loaded)

        Dim saved = IO.Path.Combine(IO.Path.GetTempPath(), "ifc_saved.bmp")
        Assert.True(box.SaveImageAs(saved, ImageFormat.Bmp))
        Using img As New Bitmap(saved)
            ' The single red pixel is still at the top left after saving as BMP, so the written
            ' file holds the loaded picture.
            Assert.Equal(Color.Red.ToArgb(), img.GetPixel(0, 0).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub LoadImage_MissingFile_ReturnsFalseAndKeepsImage_SaveWithoutImage_ReturnsFalse()
        Dim box = BoxWithImage()
        Dim image = box.Image
        Dim loaded As Boolean
        AddHandler box.ImageLoaded, Sub() loaded = True

        ' A missing file makes LoadImage return False and keeps the old image. ImageSize falls
        ' back to "0", and ImageLoaded is still raised.
        Assert.False(box.LoadImage(IO.Path.Combine(IO.Path.GetTempPath(), "ifc_missing.png")))
        Assert.Same(image, box.Image)
        Assert.Equal("0", box.ImageSize)
        Assert.True(loaded)
        Assert.False(New iFormImageBox().SaveImageAs(IO.Path.Combine(IO.Path.GetTempPath(), "ifc_none.png"), ImageFormat.Png))
    End Sub

    <Fact>
    Public Sub MenuCopy_PutsImageOnClipboard_MenuPaste_RaisesImagePasted()
        Dim box = BoxWithImage()
        Dim image = box.Image
        Dim copied, pasted As Boolean
        AddHandler box.ImageCopied, Sub() copied = True
        AddHandler box.ImagePasted, Sub() pasted = True
        Clipboard.Clear()

        ' An empty clipboard pastes nothing and leaves the image.
        Assert.False(box.PasteFromClipboard())
        Assert.Same(image, box.Image)

        box.cmsCopy.PerformClick()
        Assert.True(copied)
        ' The copy command runs through its context-menu item and leaves an image on the system
        ' clipboard.
        Assert.True(Clipboard.ContainsImage())

        ' Mono's clipboard gives back no image, so only the command itself is checked here.
        box.cmsPaste.PerformClick()
        Assert.True(pasted)
    End Sub

    <Fact>
    Public Sub MenuRotate90_TurnsImage_AndSizesBoxOnlyWhenAutoOrientationAndNormalOrCenter()
        ' With no image, the turn and flip commands do nothing.
        Dim empty As New iFormImageBox
        For Each item In {empty.cmsRot90, empty.cmsRot180, empty.cmsRot270, empty.cmsFlipx, empty.cmsFlipy}
            item.PerformClick()
        Next
        Assert.Null(empty.Image)

        Dim box = BoxWithImage()
        box.cmsRot90.PerformClick()
        Assert.Equal(New Size(48, 64), box.Image.Size)
        ' A clockwise quarter turn makes the 64x48 image 48x64 and carries the top-left pixel to
        ' the top right, column 47.
        Assert.Equal(Color.Red.ToArgb(), CType(box.Image, Bitmap).GetPixel(47, 0).ToArgb())
        ' With AutoOrientation at its default and SizeMode Normal, the box takes the turned
        ' image's size. The next two cases each turn one of these off, and the box stays 200x150.
        Assert.Equal(New Size(48, 64), box.Size)

        box = BoxWithImage()
        box.AutoOrientation = False
        box.cmsRot90.PerformClick()
        Assert.Equal(New Size(200, 150), box.Size)

        box = BoxWithImage()
        box.SizeMode = PictureBoxSizeMode.Zoom
        box.cmsRot90.PerformClick()
        Assert.Equal(New Size(200, 150), box.Size)
    End Sub

    <Fact>
    Public Sub HiddenRotations_TurnImageAndSizeBox()
        Dim box = BoxWithImage()
        box.cmsRot180.PerformClick()
        ' A half turn moves the red pixel from (0, 0) to the opposite corner, (63, 47).
        Assert.Equal(Color.Red.ToArgb(), CType(box.Image, Bitmap).GetPixel(63, 47).ToArgb())
        Assert.Equal(New Size(64, 48), box.Size)

        box.cmsRot270.PerformClick()
        ' Three more quarters make 450 degrees in all, the same as one clockwise quarter. So red
        ' lands at (47, 0) and the box becomes 48x64.
        Assert.Equal(Color.Red.ToArgb(), CType(box.Image, Bitmap).GetPixel(47, 0).ToArgb())
        Assert.Equal(New Size(48, 64), box.Size)
    End Sub

    <Fact>
    Public Sub MenuFlips_MirrorImage()
        Dim box = BoxWithImage()
        box.cmsFlipx.PerformClick()
        ' The horizontal flip moves red from column 0 to column 63. The vertical flip then moves
        ' it from row 0 to row 47.
        Assert.Equal(Color.Red.ToArgb(), CType(box.Image, Bitmap).GetPixel(63, 0).ToArgb())
        box.cmsFlipy.PerformClick()
        Assert.Equal(Color.Red.ToArgb(), CType(box.Image, Bitmap).GetPixel(63, 47).ToArgb())
    End Sub

    <Theory>
    <InlineData("None", PictureBoxSizeMode.Normal)>
    <InlineData("Stretch Image", PictureBoxSizeMode.StretchImage)>
    <InlineData("Center Image", PictureBoxSizeMode.CenterImage)>
    <InlineData("Zoom Image", PictureBoxSizeMode.Zoom)>
    <InlineData("AutoSize", PictureBoxSizeMode.AutoSize)>
    Public Sub MenuSizeModeChoice_SetsSizeMode(ByVal item As String, ByVal mode As PictureBoxSizeMode)
        Dim box = BoxWithImage()
        ' The box starts in a mode other than the expected one (Zoom when Normal is expected), so
        ' the check passes only if choosing the item changed SizeMode.
        box.SizeMode = If(mode = PictureBoxSizeMode.Normal, PictureBoxSizeMode.Zoom, PictureBoxSizeMode.Normal)
        ' The menu's combo items are display strings, each paired in the row data with the
        ' PictureBoxSizeMode it selects.
        box.cmbSize.SelectedItem = item
        Assert.Equal(mode, box.SizeMode)
    End Sub

    <Fact>
    Public Sub ShowSizeMode_HidesSizeChoiceWhenMenuOpens()
        Dim box = BoxWithImage()
        box.ImageContextMenu = True
        Using f As New Form
            f.Controls.Add(box)
            f.Show()
            box.ShowSizeMode = False
            box.ContextMenuStrip.Show(box, Point.Empty)
            ' The menu is shown before the check, because the size choice is hidden or shown when
            ' the menu opens.
            Assert.False(box.cmbSize.Available)
            box.ContextMenuStrip.Close()

            box.ShowSizeMode = True
            box.ContextMenuStrip.Show(box, Point.Empty)
            Assert.True(box.cmbSize.Available)
            box.ContextMenuStrip.Close()
        End Using
    End Sub
End Class
