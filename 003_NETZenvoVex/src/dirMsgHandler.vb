''' <summary>
''' Hooks a window by handle, raising msgReceived with the message's LParam on each &amp;H1002
''' message, then passes every message on.
''' </summary>
Public Class dirMsgHandler
    Inherits NativeWindow

    Public Event msgReceived(ByVal dir As IntPtr)

    Public Sub New(ByVal handle As IntPtr)
        Me.AssignHandle(handle)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)

        If m.Msg = &H1002 Then
            RaiseEvent msgReceived(m.LParam)
        End If

        MyBase.WndProc(m)

    End Sub
End Class
