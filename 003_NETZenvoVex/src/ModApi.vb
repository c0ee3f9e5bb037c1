Module ModApi
    Public UseLastDir As String
    Public ApriPath As String
    Public SubPath As String
    Public FilePath As String
    Public FileSelect As String
    Public FileType As Integer


    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment. EnableVisualStyles must run before any form
    ''' or control is created.
    ''' </summary>
    <STAThread()> _
    Sub Main()
        Application.EnableVisualStyles()
        Application.DoEvents()
        Dim MyForm As New frmMain()
        Application.Run(MyForm)
    End Sub
    Public Function GetBrush(ByVal W As Single, ByVal H As Single) As System.Drawing.Brush
        ' The gradient runs diagonally from the origin to (W, H).
        Return New System.Drawing.Drawing2D.LinearGradientBrush(New System.Drawing.Point(0, 0), New System.Drawing.Point(W, H), SystemColors.ControlLight, SystemColors.ControlDark)
    End Function
    Public Function GetSlash(ByVal Txt As String) As String
        '---------------------------------------------------------------------------------------
        ' Nome            : GetSlash
        ' Tipo Procedura  : Public
        ' Impostazione    : Properties
        ' Descrizione     : Rimozione percorso del documento
        ' Parametri       : (ByVal Txt As String) As String
        '                    Txt = Stringa Completa del Percorso del Documento
        '                    GetSlash = Soltanto Nome del Documento
        ' Creazione       : 03/02/2008
        '---------------------------------------------------------------------------------------
        Try
            ' -----------------------------------------------
            ' Rimozione del Percorso del Documento
            ' -----------------------------------------------
            If Right$(Txt, 1) = "\" Then Txt = Left$(Txt, Len(Txt) - 1)
            ' Splits only on backslash. "C:\Docs\a.txt" gives "a.txt". The trailing slash is
            ' removed first, so "C:\Docs\" gives "Docs". A string without a backslash is returned
            ' whole.
            Dim Parts() As String = Split(Txt, "\", -1, CompareMethod.Text)
            GetSlash = Parts(Parts.Length - 1)
        Catch
            ' Any error yields an empty name instead of an exception.
            GetSlash = ""
        End Try
    End Function
End Module
