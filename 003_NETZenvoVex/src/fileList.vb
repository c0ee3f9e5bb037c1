' Lists the names of files at the top level of one folder that match the filter's patterns,
' starting with the current directory. The folder changes when the parent form's window gets
' message &H1002, caught by a dirMsgHandler attached during layout; its LParam is read as the new
' path and the list is refilled. Any failure while reading the folder leaves the list empty.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices

<Designer(GetType(fileListDesigner))>
Public Class fileList
    Inherits ListBox

    Private WithEvents msgHandler As dirMsgHandler

    Private _parentFormHandle As IntPtr
    Private _selectedPath As String
    Private _selectedFile As String
    ''' <summary>
    ''' Patterns are split on "|", so "*.txt|*.log" searches for both.
    ''' </summary>
    Private _filter As String = "*.*"

    Public ReadOnly Property parentFormHandle() As IntPtr
        Get
            Return _parentFormHandle
        End Get
    End Property

    Public ReadOnly Property selectedPath() As String
        Get
            Return _selectedPath
        End Get
    End Property

    Public ReadOnly Property selectedFile() As String
        Get
            Return _selectedFile
        End Get
    End Property

    Public Property filter() As String
        Get
            Return _filter
        End Get
        Set(ByVal value As String)
            _filter = value
            ' The list is made again with the new patterns.
            Items.Clear()
            Try
                ' GetFiles returns full paths; only the file names are kept as items.
                Items.AddRange(Array.ConvertAll(My.Computer.FileSystem.GetFiles(selectedPath, FileIO.SearchOption.SearchTopLevelOnly, filter.Split("|")).ToArray, Function(f) IO.Path.GetFileName(f)))
            Catch
            End Try
        End Set
    End Property

    Public Sub New()

        _selectedPath = CurDir()

        Try

            Items.AddRange(Array.ConvertAll(My.Computer.FileSystem.GetFiles(selectedPath, FileIO.SearchOption.SearchTopLevelOnly, filter.Split("|")).ToArray, Function(f) IO.Path.GetFileName(f)))

        Catch

        End Try

    End Sub

    Protected Overrides Sub InitLayout()

        Dim parentForm As Form = Me.FindForm()
        ' A handler from an earlier layout is let go first, so a second layout doesn't leave an
        ' old hook on the window.
        If msgHandler IsNot Nothing Then msgHandler.ReleaseHandle()
        ' A list put in a container that is not on a form yet finds no form, and then gets no
        ' folder messages.
        If parentForm IsNot Nothing Then
            _parentFormHandle = parentForm.Handle

            msgHandler = New dirMsgHandler(parentFormHandle)
        End If
        removeDuds()
        MyBase.InitLayout()

    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The hook on the form's window goes with the control.
        If disposing AndAlso msgHandler IsNot Nothing Then msgHandler.ReleaseHandle()
        MyBase.Dispose(disposing)
    End Sub

    Private Sub removeDuds()

        ' Repeats are dropped, and any item that is not a file in the selected folder is removed.
        Dim pruned As String() = Items.Cast(Of String).Distinct.Where(Function(i) isDirFile(i)).ToArray

        Items.Clear()
        Items.AddRange(pruned)

    End Sub

    Private Function isDirFile(ByVal f As String) As Boolean

        Return File.Exists(Path.Combine(selectedPath, f))

    End Function

    Private Sub msgHandler_msgReceived(dir As IntPtr) Handles msgHandler.msgReceived

        ' The path text "null" stands for no folder: the path is still taken, but the list stays
        ' empty.
        _selectedPath = Marshal.PtrToStringAnsi(dir)
        Items.Clear()

        Try

            If selectedPath <> "null" Then
                Items.AddRange(Array.ConvertAll(My.Computer.FileSystem.GetFiles(selectedPath, FileIO.SearchOption.SearchTopLevelOnly, filter.Split("|")).ToArray, Function(f) IO.Path.GetFileName(f)))
            End If

        Catch

        End Try

    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)

        ' Returning here on -1, as when the list is cleared, skips the base call, so
        ' SelectedIndexChanged is not raised then.
        If SelectedIndex = -1 Then Exit Sub

        _selectedFile = SelectedItem.ToString()

        MyBase.OnSelectedIndexChanged(e)

    End Sub

End Class
