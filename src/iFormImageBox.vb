' A PictureBox-based control that loads, saves, copies, pastes, rotates and flips its image,
' offered either through the hover toolbar tTools or through the context menu cms1. Turning either
' of those on through its setter turns the other off. Pointer movement inside rcHover shows the
' toolbar unless KeepToolBarVisible is set. LoadImage records file details in string fields that
' read-only properties expose. Each public image function catches its own errors, returns success
' as a Boolean and raises its event whether or not it succeeded.
<System.Drawing.ToolboxBitmap(GetType(iFormImageBox), "ImageBox.png")> _
<System.ComponentModel.DefaultEvent("ImageLoaded")> _
Partial Public Class iFormImageBox
    Inherits PictureBox
#Region "Declaration"
    Private WithEvents tmTick As New Timer
    ''' <summary>
    ''' Built with this control as its owner and added as a child in New. The mouse handlers and the
    ''' ToolBar and KeepToolBarVisible setters decide when it is shown, and ToolBarAlpha and
    ''' ToolBarColor push their values into it.
    ''' </summary>
    Private tTools As New iFormImageBoxTools(Me)

    ''' <summary>
    ''' Records whether the last mouse move was inside rcHover. OnMouseLeave hides the toolbar only
    ''' while this is False.
    ''' </summary>
    Private bMouseOn As Boolean = False
    Private bShowMenu As Boolean = True
    Private bVisible As Boolean = False
    Private bShowContext As Boolean = False
    Private bAutoOrientation As Boolean = True


    ''' <summary>
    ''' The default alpha matches the alpha of the default toolbar color. Values set through
    ''' ToolBarAlpha are clamped to 0..255.
    ''' </summary>
    Private clAlpha As Integer = 120
    Private clToolbarColor As Color = Color.FromArgb(120, 200, 200, 200)

    Private bShowSize As Boolean = True

    'Holds image details information
    Private strLocation As String
    Private strImgName As String
    ''' <summary>
    ''' Starts as "0" while the other detail fields stay Nothing until the first successful
    ''' LoadImage. After a load it carries a "Size: " prefix.
    ''' </summary>
    Private strImgSize As String = "0"
    Private strCreated As String
    Private strPath As String
    Private strType As String

    ''' <summary>
    ''' Each event is raised after its operation, on success and on failure alike.
    ''' </summary>
    Event ImageCopied()
    Event ImagePasted()
    Event ImageLoaded()
    Event ImageSaved()
#End Region
#Region "New"
    Sub New()
        ' Painting is double-buffered and repeated on every resize, and a transparent BackColor is
        ' allowed.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        Me.SetStyle(ControlStyles.UserPaint, True)
        InitializeComponent()
        ' Normal mode draws the image at its own size from the top-left corner. cmbSize calls this
        ' mode "None".
        Me.SizeMode = PictureBoxSizeMode.Normal
        Me.Controls.Add(tTools)
    End Sub

#End Region
#Region "Functions"
    ''' <summary>
    ''' Hover zone inset 10 pixels on the left, right and bottom. For example, with zero padding and
    ''' a 200x150 control it is (10, 0, 180, 140), so the pointer at x = 195 or y = 145 counts as
    ''' outside.
    ''' </summary>
    Private ReadOnly Property rcHover() As Rectangle
        Get
            Return New Rectangle(Me.Padding.Left + 10, Me.Padding.Top, Me.Width - 20, Me.Height - 10)
        End Get
    End Property
    ''' <summary>
    ''' Shows the toolbar while the pointer is inside rcHover and hides it outside. This applies
    ''' only when the toolbar is enabled and not pinned by KeepToolBarVisible.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)
        MyBase.OnMouseMove(e)
        If Me.ToolBar = True Then
            If Me.KeepToolBarVisible = False Then
                If rcHover.Contains(e.X, e.Y) Then
                    tTools.Show()
                    bMouseOn = True
                Else
                    tTools.Hide()
                    bMouseOn = False
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Leaving the control after a last move outside rcHover hides the toolbar. After a last move
    ''' inside, it stays as it was.
    ''' </summary>
    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        If Me.KeepToolBarVisible = False Then
            If bMouseOn = False Then
                tTools.Hide()
            End If
        End If
    End Sub
    ''' <summary>
    ''' With no image, Me.Image.Save throws a NullReferenceException, which is caught and returns
    ''' False. ImageSaved is still raised.
    ''' </summary>
    Public Function SaveImageAs(ByVal imgFilename As String, ByVal imgFormat As System.Drawing.Imaging.ImageFormat) As Boolean
        Try
            Me.Image.Save(imgFilename, imgFormat)
            SaveImageAs = True
        Catch
            SaveImageAs = False
        End Try
        RaiseEvent ImageSaved()
    End Function
    ''' <summary>
    ''' Any exception from the clipboard call is caught and turned into False. ImageCopied is raised
    ''' either way.
    ''' </summary>
    Public Function CopyToClipboard() As Boolean
        Try
            Clipboard.SetImage(Me.Image)
            CopyToClipboard = True
        Catch ex As Exception
            CopyToClipboard = False
        End Try
        RaiseEvent ImageCopied()
    End Function
    Public Function PasteFromClipboard() As Boolean
        Try
            ' Clipboard.GetImage returns Nothing when the clipboard holds no image. The box then
            ' keeps its image and the call returns False.
            Dim imgPasted As Image = Clipboard.GetImage
            PasteFromClipboard = imgPasted IsNot Nothing
            If imgPasted IsNot Nothing Then Me.Image = imgPasted
        Catch ex As Exception
            PasteFromClipboard = False
        End Try
        ' Raised even when nothing was pasted.
        RaiseEvent ImagePasted()
    End Function
    ''' <summary>
    ''' The image is assigned before the detail fields are filled. If a later step throws, the call
    ''' returns False, but the new image and strLocation are already in place. Image.FromFile keeps
    ''' the file open while the image is in use.
    ''' </summary>
    Public Function LoadImage(ByVal imgPath As String) As Boolean
        Try
            Me.Image = System.Drawing.Image.FromFile(imgPath)
            strLocation = imgPath
            LoadImage = True
            strImgName = My.Computer.FileSystem.GetFileInfo(imgPath).Name
            ' For a 2048-byte file "a.png", the details read "a.png", "Size: 2048" and "Type: .png
            ' Image".
            strImgSize = "Size: " & My.Computer.FileSystem.GetFileInfo(imgPath).Length
            strCreated = "Created: " & My.Computer.FileSystem.GetFileInfo(imgPath).CreationTime
            strPath = "Location: " & imgPath
            strType = "Type: " & My.Computer.FileSystem.GetFileInfo(imgPath).Extension & " Image"
        Catch ex As Exception
            LoadImage = False
        End Try
        RaiseEvent ImageLoaded()
    End Function
#End Region
#Region "Properties"

    ''' <summary>
    ''' Setting True clears ImageContextMenu and leaves the toolbar hidden, while False hides the
    ''' toolbar. The two setters call each other only with False and True respectively, so they do
    ''' not recurse.
    ''' </summary>
    <System.ComponentModel.Description("Should the Image Menu Bar be Active,Context Menu will not be Active")> _
<System.ComponentModel.Category("Options")> _
Public Property [ToolBar]() As Boolean
        Get
            Return bShowMenu
        End Get
        Set(ByVal value As Boolean)


            If [value] Then
                Me.ImageContextMenu = False
                ' The toolbar ends hidden here and is shown by OnMouseMove when the pointer enters
                ' rcHover.
                tTools.Visible = True
                tTools.Hide()
            ElseIf [value] = False Then
                tTools.Visible = False
            End If
            bShowMenu = [value]
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Pins the toolbar on screen. True shows it and turns the context menu off, and False returns
    ''' it to hover-only display. This setter does not change ToolBar itself.
    ''' </summary>
    <System.ComponentModel.Description("If True, then the ToolBar will not automatically hide")> _
    <System.ComponentModel.Category("Options")> _
    Public Property KeepToolBarVisible() As Boolean
        Get
            Return bVisible
        End Get
        Set(ByVal value As Boolean)
            bVisible = value
            ' Only True turns the context menu off. OnMouseMove and OnMouseLeave skip hiding
            ' while this is True.
            If value Then
                Me.ImageContextMenu = False
                tTools.Visible = True
            Else
                tTools.Visible = True
                tTools.Hide()
            End If
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' True attaches cms1 and turns ToolBar off. False detaches any context menu.
    ''' </summary>
    <System.ComponentModel.Category("Options")> _
    <System.ComponentModel.Description("Should the Image Context Menu be Active,Menu Bar will not be Active")> _
    Public Property ImageContextMenu() As Boolean
        Get
            Return bShowContext
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Me.ToolBar = False
                Me.ContextMenuStrip = cms1
            ElseIf value = False Then
                Me.ContextMenuStrip = Nothing
            End If
            bShowContext = value
            Me.Invalidate()
        End Set
    End Property


    ''' <summary>
    ''' Read only by the rotate handlers, which resize the control to the turned image.
    ''' </summary>
    <System.ComponentModel.Description("Should the ImageBox be sized according to the image orientation automatically")> _
    <System.ComponentModel.Category("Options")> _
    Public Property AutoOrientation() As Boolean
        Get
            Return bAutoOrientation
        End Get
        Set(ByVal value As Boolean)
            bAutoOrientation = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Clamps to 0..255, so 300 becomes 255 and -5 becomes 0, then forwards the value to
    ''' tTools.tbAlpha.
    ''' </summary>
    <System.ComponentModel.Category("Options")> _
    <System.ComponentModel.Editor( _
   GetType(coloralphaPropertyEditor), _
   GetType(Drawing.Design.UITypeEditor))> _
    <System.ComponentModel.Description("The Alpha Value of the Toolbar Color")> _
    Public Property ToolBarAlpha() As Integer
        Get
            Return clAlpha
        End Get
        Set(ByVal value As Integer)
            If value < 0 Then
                value = 0
            ElseIf value > 255 Then
                value = 255
            End If
            clAlpha = value
            tTools.tbAlpha = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The named Color.Transparent is stored as White with ToolBarAlpha 0. An ARGB color with zero
    ''' alpha does not compare equal to it and passes through unchanged.
    ''' </summary>
    <System.ComponentModel.Category("Options")> _
    <System.ComponentModel.Description("The Color of the Tool Bar")> _
    Public Property ToolBarColor() As Color
        Get
            Return clToolbarColor
        End Get
        Set(ByVal value As Color)
            If value = Color.Transparent Then
                value = Color.White
                Me.ToolBarAlpha = 0
            End If
            clToolbarColor = value
            tTools.tbBackColor = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Read by cms1_Opening each time the menu opens, so a change shows on the next opening.
    ''' </summary>
    <System.ComponentModel.Description("Should the SizeMode options be Visible in the ImageContextMenu")> _
    <System.ComponentModel.Category("Options")> _
    Public Property ShowSizeMode() As Boolean
        Get
            Return bShowSize
        End Get
        Set(ByVal value As Boolean)
            bShowSize = value
        End Set
    End Property


    ''' <summary>
    ''' These detail properties change only in LoadImage, so pasting or a failed load leaves the
    ''' previous values in place.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ImageLocation() As String
        Get
            Return strLocation
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ImageName() As String
        Get
            Return strImgName
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ImageSize() As String
        Get
            Return strImgSize
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ImageCreated() As String
        Get
            Return strCreated
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ImagePath() As String
        Get
            Return strPath
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property ImageType() As String
        Get
            Return strType
        End Get
    End Property
#End Region
#Region "ItemClick"
    ''' <summary>
    ''' The menu handlers ignore the Boolean results of copy and paste.
    ''' </summary>
    Private Sub Copy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsCopy.Click
        CopyToClipboard()
    End Sub
    Private Sub Paste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsPaste.Click
        PasteFromClipboard()
    End Sub
    Private Sub SaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsSaveAs.Click
        Dim opdia As New SaveFileDialog
        With opdia
            .Title = "Save Image As"
            .OverwritePrompt = True
            .AddExtension = True
            ' The filter holds four choices, and AddExtension appends the chosen filter's
            ' extension when the typed name has none.
            .Filter = "BMP|*.bmp|PNG|*.png|JPEG|*.jpeg|GIF|*.gif"
        End With
        If opdia.ShowDialog = DialogResult.Cancel Then Exit Sub
        Dim fName As String = opdia.FileName
        ' Only the text from the last dot onward is compared, ignoring case.
        Dim ext As String = Me.GetExtension(fName)
        Dim bSaved As Boolean = False
        ' Only these four extensions save anything, in any case. Any other extension, such as
        ' ".jpg", writes no file and raises no event; it and a failed save show a message.
        Select Case ext.ToLower()
            Case ".bmp"
                bSaved = Me.SaveImageAs(fName, Imaging.ImageFormat.Bmp)
            Case ".png"
                bSaved = Me.SaveImageAs(fName, Imaging.ImageFormat.Png)
            Case ".jpeg"
                bSaved = Me.SaveImageAs(fName, Imaging.ImageFormat.Jpeg)
            Case ".gif"
                bSaved = Me.SaveImageAs(fName, Imaging.ImageFormat.Gif)
        End Select
        ' Reached with bSaved False both after a failed save and for an extension not listed
        ' above.
        If Not bSaved Then MsgBox("The image could not be saved!", , "iFormImageBox")
    End Sub
    Private Sub Load_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsLoad.Click
        Dim opDia As New OpenFileDialog
        With opDia
            .Title = "Load Image"
            .Filter = "BMP|*.bmp|PNG|*.png|JPEG|*.jpeg|GIF|*.gif"
        End With
        If opDia.ShowDialog = DialogResult.Cancel Then Exit Sub
        Dim fName As String = opDia.FileName
        ' LoadImage reports failure through its return value, and this turns it into a message
        ' box.
        If Not Me.LoadImage(fName) Then MsgBox("The image could not be loaded!", , "iFormImageBox")
    End Sub
    ''' <summary>
    ''' With AutoOrientation on and SizeMode Normal or CenterImage, the control takes the rotated
    ''' image's size. For example, a 400x300 image turned 90 degrees makes the control 300x400.
    ''' </summary>
    Private Sub cmsrot90_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsRot90.Click
        ' With no image there is nothing to turn.
        If Me.Image Is Nothing Then Exit Sub
        Me.Image.RotateFlip(RotateFlipType.Rotate90FlipNone)
        If Me.AutoOrientation = True Then
            If Me.SizeMode = PictureBoxSizeMode.Normal Or Me.SizeMode = PictureBoxSizeMode.CenterImage Then
                Me.Width = Me.Image.Width
                Me.Height = Me.Image.Height
            End If
        End If
        Me.Invalidate()
    End Sub
    Private Sub cmsrot180_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsRot180.Click
        If Me.Image Is Nothing Then Exit Sub
        ' A half turn keeps the image's width and height, so the resize only snaps the control to
        ' the image size.
        Me.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
        If Me.AutoOrientation = True And (Me.SizeMode = PictureBoxSizeMode.Normal Or Me.SizeMode = PictureBoxSizeMode.CenterImage) Then
            Me.Width = Me.Image.Width
            Me.Height = Me.Image.Height
        End If
        Me.Invalidate()
    End Sub
    Private Sub cmsrot270_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsRot270.Click
        If Me.Image Is Nothing Then Exit Sub
        Me.Image.RotateFlip(RotateFlipType.Rotate270FlipNone)
        If Me.AutoOrientation = True And (Me.SizeMode = PictureBoxSizeMode.Normal Or Me.SizeMode = PictureBoxSizeMode.CenterImage) Then
            Me.Width = Me.Image.Width
            Me.Height = Me.Image.Height
        End If
        Me.Invalidate()
    End Sub
    Private Sub FlipX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsFlipx.Click
        If Me.Image Is Nothing Then Exit Sub
        ' Mirrors left to right.
        Me.Image.RotateFlip(RotateFlipType.RotateNoneFlipX)
        Me.Invalidate()
    End Sub
    Private Sub FlipY_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsFlipy.Click
        If Me.Image Is Nothing Then Exit Sub
        ' Turning 180 degrees and then mirroring horizontally gives a top-to-bottom mirror.
        Me.Image.RotateFlip(RotateFlipType.Rotate180FlipX)
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Maps the chosen item's text to a SizeMode. Text outside these five cases leaves SizeMode
    ''' unchanged.
    ''' </summary>
    Private Sub cmbSize_Select(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSize.SelectedIndexChanged
        Dim strItem As String = cmbSize.SelectedItem
        Select Case strItem
            Case "None"
                Me.SizeMode = PictureBoxSizeMode.Normal
            Case "Stretch Image"
                Me.SizeMode = PictureBoxSizeMode.StretchImage
            Case "Center Image"
                Me.SizeMode = PictureBoxSizeMode.CenterImage
            Case "Zoom Image"
                Me.SizeMode = PictureBoxSizeMode.Zoom
            Case "AutoSize"
                Me.SizeMode = PictureBoxSizeMode.AutoSize
        End Select
    End Sub
#End Region
#Region "Functions"
    ''' <summary>
    ''' Shows or hides the size-mode combo and its separator to match ShowSizeMode just before the
    ''' menu appears.
    ''' </summary>
    Private Sub cms1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cms1.Opening
        If Me.ShowSizeMode = False Then
            ToolStripSeparator4.Visible = False
            cmbSize.Visible = False
        ElseIf Me.ShowSizeMode = True Then
            ToolStripSeparator4.Visible = True
            cmbSize.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Returns the name's text from its last dot onward, dot included. For example, "photo.v2.png"
    ''' has its last dot at index 8, and Remove(0, 8) leaves ".png".
    ''' </summary>
    Private Function GetExtension(ByVal strPath As String) As String
        Dim strName As String = My.Computer.FileSystem.GetName(strPath)
        GetExtension = strName.Remove(0, strName.LastIndexOf("."))
    End Function
#End Region
End Class
