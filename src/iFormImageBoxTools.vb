''' <summary>
''' The hover toolbar of iFormImageBox: a bar across the top of the box with a button for each
''' command of the box's context menu. A button clicks its menu item, so the box's own code runs
''' the command.
''' </summary>
Public Class iFormImageBoxTools
    Inherits ToolStrip

    Private ibOwner As iFormImageBox
    Private WithEvents ddSize As New ToolStripDropDownButton("Size Mode", My.Resources.page_gear)
    ''' <summary>
    ''' Default alpha and colour match the image box's own defaults.
    ''' </summary>
    Private iAlpha As Integer = 120
    Private clBack As Color = Color.FromArgb(120, 200, 200, 200)

    Sub New(ByVal Owner As iFormImageBox)
        MyBase.New()
        ibOwner = Owner
        Me.Dock = DockStyle.Top
        Me.GripStyle = ToolStripGripStyle.Hidden
        Me.Renderer = New BarRenderer()
        AddButton(Function() ibOwner.cmsCopy, "Copy", My.Resources.page_copy)
        AddButton(Function() ibOwner.cmsPaste, "Paste", My.Resources.page_paste)
        AddButton(Function() ibOwner.cmsSaveAs, "Save Image As", My.Resources.page_save)
        AddButton(Function() ibOwner.cmsLoad, "Load Image", My.Resources.folder_image)
        AddButton(Function() ibOwner.cmsRot90, "Rotate 90", My.Resources.shape_rotate_clockwise)
        AddButton(Function() ibOwner.cmsFlipx, "Flip Horizontally", My.Resources.shape_flip_horizontal)
        AddButton(Function() ibOwner.cmsFlipy, "Flip Vertically", My.Resources.shape_flip_vertical)
        ddSize.DisplayStyle = ToolStripItemDisplayStyle.Image
        Me.Items.Add(ddSize)
        ' The image box shows the bar on hover.
        Me.Visible = False
    End Sub

    Public Property tbAlpha() As Integer
        Get
            Return iAlpha
        End Get
        Set(ByVal value As Integer)
            iAlpha = value
            Me.Invalidate()
        End Set
    End Property

    Public Property tbBackColor() As Color
        Get
            Return clBack
        End Get
        Set(ByVal value As Color)
            clBack = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' The menu item is looked up on each click, since the box builds its menu after this bar.
    ''' </summary>
    Private Sub AddButton(ByVal MenuItem As Func(Of ToolStripItem), ByVal Text As String, ByVal Image As Image)
        Dim btn As New ToolStripButton(Text, Image, Sub(sender, e) MenuItem().PerformClick())
        btn.DisplayStyle = ToolStripItemDisplayStyle.Image
        Me.Items.Add(btn)
    End Sub

    ''' <summary>
    ''' The choices are the menu's size-mode combo items, and choosing one selects it there.
    ''' </summary>
    Private Sub ddSize_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ddSize.DropDownOpening
        ddSize.DropDownItems.Clear()
        For Each strItem As String In ibOwner.cmbSize.Items
            ddSize.DropDownItems.Add(strItem)
        Next
    End Sub

    Private Sub ddSize_DropDownItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles ddSize.DropDownItemClicked
        ibOwner.cmbSize.SelectedItem = e.ClickedItem.Text
    End Sub

    ''' <summary>
    ''' Paints the image box beneath the bar, then tbBackColor at alpha tbAlpha over it. The bar
    ''' sits at the box's top left, so both share one origin.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        InvokePaintBackground(ibOwner, e)
        InvokePaint(ibOwner, e)
        Using brBack As New SolidBrush(Color.FromArgb(iAlpha, clBack))
            e.Graphics.FillRectangle(brBack, Me.ClientRectangle)
        End Using
    End Sub

    ''' <summary>
    ''' Draws no border, so the bar is only its colour and its buttons.
    ''' </summary>
    Private Class BarRenderer
        Inherits ToolStripProfessionalRenderer

        Protected Overrides Sub OnRenderToolStripBorder(ByVal e As ToolStripRenderEventArgs)
        End Sub
    End Class
End Class
