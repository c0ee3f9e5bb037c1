''' <summary>
''' Hooks a window by handle, raising msgReceived with LParam on each &amp;H1001 message, the one
''' driveList sends, then passes every message on.
''' </summary>
Public Class driveMsgHandler
    Inherits NativeWindow

    Public Event msgReceived(ByVal drive As IntPtr)

    Public Sub New(ByVal handle As IntPtr)
        Me.AssignHandle(handle)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)

        If m.Msg = &H1001 Then
            RaiseEvent msgReceived(m.LParam)
        End If

        MyBase.WndProc(m)

    End Sub
End Class
