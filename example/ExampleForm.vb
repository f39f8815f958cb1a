''' <summary>
''' One form with the library's parts on it: an image box with its toolbar, a fade-in on load, a
''' button that shows a notifier, and property grids whose drop-downs open the editors.
''' </summary>
Public Class ExampleForm
    Inherits Form

    Private ibImage As New iFormImageBox
    Private feFade As New iFormFadeEngine
    Private nfNotifier As New iFormNotifier
    Private WithEvents btnNotify As New Button

    Sub New(ByVal imagePath As String)
        Me.Text = "iFormControls example"
        Me.ClientSize = New Size(760, 420)
        ibImage.SetBounds(10, 10, 320, 240)
        ibImage.BorderStyle = BorderStyle.FixedSingle
        ibImage.LoadImage(imagePath)
        btnNotify.SetBounds(10, 382, 150, 28)
        btnNotify.Text = "Show notifier"
        nfNotifier.TitleText = "iFormNotifier"
        nfNotifier.MessageText = "Hello from the example."
        nfNotifier.Animate = True
        nfNotifier.AnimationType = iFormNotifier.NotifierAnimationType.FadeSlide
        Dim pgImage As New PropertyGrid With {.SelectedObject = ibImage}
        pgImage.SetBounds(340, 10, 200, 400)
        Dim pgFade As New PropertyGrid With {.SelectedObject = feFade}
        pgFade.SetBounds(550, 10, 200, 400)
        Me.Controls.AddRange(New Control() {ibImage, btnNotify, pgImage, pgFade})
        feFade.Form = Me
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        feFade.FadeIn()
    End Sub

    Private Sub btnNotify_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNotify.Click
        nfNotifier.Show()
    End Sub
End Class

Module Program
    <STAThread()> _
    Sub Main(ByVal args() As String)
        Application.Run(New ExampleForm(If(args.Length > 0, args(0), "")))
    End Sub
End Module
