' Holds program-wide state in public module fields and starts the application by running the main
' form on the single-threaded apartment that Windows Forms needs.
Imports System.Drawing.Printing
Imports System.Drawing.Text

Module modStart
    ''' <summary>
    ''' An upper bound of 30 gives 31 slots, with indexes 0 to 30.
    ''' </summary>
    Public Item_Name(30) As String
    Public Item_ImgPath(30) As String
    Public Item_Suryo(30) As Integer
    Public Item_Tanka(30) As Integer

    Public ApriPath As String
    Public DB_Path As String
    Public BentoBako_Cnt As Integer
    Public Raisu_Cnt As Integer
    Public Okazu_Cnt As Integer
    ''' <summary>
    ''' These arrays are declared without bounds, so they are Nothing until code dimensions them
    ''' with ReDim.
    ''' </summary>
    Public BentoBako_Path() As String
    Public BentoBako_Name() As String
    Public BentoBako_Cal() As Integer
    Public BentoBako_Tanka() As Single
    Public Raisu_Path() As String
    Public Raisu_Name() As String
    Public Raisu_Cal() As Integer
    Public Raisu_Tanka() As Single
    Public Okazu_Path() As String
    Public Okazu_Name() As String
    Public Okazu_Cal() As Integer
    Public Okazu_Tanka() As Single
    Public BentoBako_File_Path As String
    Public Total_Calory As Double
    Public ToTal_Tanka As Double
    Public Figure_Path As String
    Public Figure_Path_Work As String
    Public SkipSW As Integer
    Public ItemCnt As Integer


    <STAThread()> _
    Sub Main()
        ' Visual styles must be enabled before any control is created; Run blocks until the main
        ' form closes.
        Application.EnableVisualStyles()
        Application.DoEvents()

        Application.Run(New frmMain())

    End Sub

End Module
