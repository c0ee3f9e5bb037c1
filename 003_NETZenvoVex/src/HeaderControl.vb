''' <summary>
''' Each paint copies the Image of BackImage into the control's BackgroundImage.
''' </summary>
Public Class HeaderControl

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub HeaderControl_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Me.BackgroundImage = BackImage.Image
    End Sub
End Class
