''' <summary>
''' Animates an image on btnHourglass: on load, ImageAnimator gets the image and a callback, and
''' each frame change advances the frames, clears the button to its back color, and redraws the
''' current frame.
''' </summary>
Public Class FrmProcessing
    Inherits AdvantageControls.FrmAdvantageBaseForm

    Dim myGif As Image

    Private Sub FrmProcessing_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        myGif = Resources2.GetImage24()
        ImageAnimator.Animate(myGif, AddressOf FrameChanged)
    End Sub

    Private Sub FrameChanged(ByVal o As Object, ByVal e As EventArgs)
        ImageAnimator.UpdateFrames()

        Dim g As Graphics = btnHourglass.CreateGraphics()

        g.Clear(btnHourglass.BackColor)
        g.DrawImage(myGif, btnHourglass.ClientRectangle)
        g.Dispose()
    End Sub

End Class
