' Stand-in for Microsoft ADO (COM) with the Jet 4.0 provider, which is not to be had here: the
' members frmMain calls, over a SQLite file through Mono.Data.Sqlite.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Enum SaveOptionsEnum
    adSaveCreateOverWrite = 2
End Enum

Public Class Connection
    Friend Db As SqliteConnection

    ''' <summary>
    ''' Opens the file named by the connection string's Data Source; its backslashes become the
    ''' machine's separator, since SQLite is native code.
    ''' </summary>
    Public Sub Open(ByVal ConnectionString As String)
        Dim File As String = Regex.Match(ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value
        Db = New SqliteConnection("Data Source=" & File.Replace("\", Path.DirectorySeparatorChar))
        Db.Open()
    End Sub

    ''' <summary>
    ''' Runs a statement; Jet's "Delete * from" is taken as "Delete from".
    ''' </summary>
    Public Sub Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing)
        Using Cmd As New SqliteCommand(Regex.Replace(CommandText, "^\s*Delete\s+\*\s+from", "Delete from", RegexOptions.IgnoreCase), Db)
            RecordsAffected = Cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Close()
        Db.Close()
    End Sub
End Class

Public Class Field
    Private ReadOnly Row As Dictionary(Of String, Object)
    Private ReadOnly Name As String

    Friend Sub New(ByVal Row As Dictionary(Of String, Object), ByVal Name As String)
        Me.Row = Row
        Me.Name = Name
    End Sub

    Public Property Value As Object
        Get
            Return Row(Name)
        End Get
        Set(ByVal NewValue As Object)
            Row(Name) = NewValue
        End Set
    End Property
End Class

''' <summary>
''' A keyset cursor: Open reads every row of the query, so RecordCount is known at once. Field names
''' match without regard to case, as in Jet.
''' </summary>
Public Class Recordset
    Private Conn As Connection
    Private Table As String
    Private Rows As New List(Of Dictionary(Of String, Object))
    Private Position As Integer
    Private NewRow As Dictionary(Of String, Object)

    ''' <summary>
    ''' Source is a SQL statement or a table name.
    ''' </summary>
    Public Sub Open(ByVal Source As String, ByVal ActiveConnection As Connection, Optional ByVal CursorType As Integer = 0, Optional ByVal LockType As Integer = 1)
        Conn = ActiveConnection
        Table = Source
        If Not Regex.IsMatch(Source, "^\s*select\s", RegexOptions.IgnoreCase) Then Source = "Select * from " & Source
        Rows.Clear()
        Position = 0
        NewRow = Nothing
        Using Cmd As New SqliteCommand(Source, Conn.Db), Reader As SqliteDataReader = Cmd.ExecuteReader()
            While Reader.Read()
                Dim Row As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
                For I As Integer = 0 To Reader.FieldCount - 1
                    Row(Reader.GetName(I)) = Reader.GetValue(I)
                Next
                Rows.Add(Row)
            End While
        End Using
    End Sub

    Public ReadOnly Property EOF As Boolean
        Get
            Return NewRow Is Nothing AndAlso Position >= Rows.Count
        End Get
    End Property

    Public ReadOnly Property RecordCount As Integer
        Get
            Return Rows.Count
        End Get
    End Property

    Public ReadOnly Property Fields(ByVal Name As String) As Field
        Get
            Return New Field(If(NewRow, Rows(Position)), Name)
        End Get
    End Property

    Public Sub MoveNext()
        Position += 1
    End Sub

    Public Sub AddNew()
        NewRow = New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
    End Sub

    ''' <summary>
    ''' Inserts the row begun by AddNew into the table the recordset was opened on, its values as
    ''' parameters.
    ''' </summary>
    Public Sub Update()
        Dim Names As New List(Of String)(NewRow.Keys)
        Using Cmd As New SqliteCommand("Insert into " & Table & " (" & String.Join(", ", Names) & ") values (" & String.Join(", ", Names.ConvertAll(Function(N) "@" & N)) & ")", Conn.Db)
            For Each N As String In Names
                Cmd.Parameters.AddWithValue("@" & N, NewRow(N))
            Next
            Cmd.ExecuteNonQuery()
        End Using
        Rows.Add(NewRow)
        Position = Rows.Count - 1
        NewRow = Nothing
    End Sub

    ''' <summary>
    ''' Drops the row begun by AddNew.
    ''' </summary>
    Public Sub CancelUpdate()
        NewRow = Nothing
    End Sub

    Public Sub Close()
        Rows.Clear()
        NewRow = Nothing
    End Sub
End Class

''' <summary>
''' A binary stream held in memory.
''' </summary>
Public Class Stream
    Public Type As Integer
    Private Data As New MemoryStream

    Public Sub Open()
        Data = New MemoryStream
    End Sub

    Public Sub Write(ByVal Buffer As Byte())
        Data.Write(Buffer, 0, Buffer.Length)
    End Sub

    ''' <summary>
    ''' Reads from the current position to the end.
    ''' </summary>
    Public Function Read() As Byte()
        Dim Rest(CInt(Data.Length - Data.Position) - 1) As Byte
        Data.Read(Rest, 0, Rest.Length)
        Return Rest
    End Function

    Public Sub SaveToFile(ByVal FileName As String, ByVal Options As SaveOptionsEnum)
        File.WriteAllBytes(FileName, Data.ToArray())
    End Sub

    Public Sub LoadFromFile(ByVal FileName As String)
        Data = New MemoryStream
        Dim Bytes As Byte() = File.ReadAllBytes(FileName)
        Data.Write(Bytes, 0, Bytes.Length)
        Data.Position = 0
    End Sub

    Public Sub Close()
        Data = New MemoryStream
    End Sub
End Class
