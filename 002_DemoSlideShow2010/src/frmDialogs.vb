Option Strict Off
Option Explicit On
Friend Class frmDialogs
	Inherits System.Windows.Forms.Form

    Private Sub OK_cmd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OK_cmd.Click
        ' A matching key is written to the ini file beside the executable and sets Run_SW to 0;
        ' any other entry sets Run_SW to 2.
        If PwdKey.Text = "YOUR_LICENSE_KEY" Then
            WriteIni("Passwd", "Prompt", "YOUR_LICENSE_KEY", Application.StartupPath & "\SlideShowDemo.ini")
            Run_SW = 0
        Else
            Run_SW = 2
        End If
        ' The form closes in both cases.
        Me.Close()
    End Sub

End Class
