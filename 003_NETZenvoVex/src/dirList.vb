' A TreeView shows the folder tree of one drive, reads each folder's children only when it is
' first opened, and reports the chosen folder to its form by window message &H1002. The
' constructor loads two shell folder icons, fills the top level from the root of the current
' directory, then opens the path down to it. Node selection and msgReceived from driveMsgHandler
' both set _selectedPath and send it, or "null" when its files cannot be listed. Each node is
' keyed by its full path, and a lone "*" child marks a folder whose subfolders are not read yet.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.Design
Imports System.IO

<Designer(GetType(dirListDesigner))> _
Public Class dirList
    Inherits TreeView

    ''' <summary>
    ''' Index 0 is the closed folder icon and index 1 the open one; Fill uses them as image and
    ''' selected image.
    ''' </summary>
    Private iml As New ImageList()
    Private apiObject As New API()
    Private WithEvents msgHandler As driveMsgHandler
    Private _parentFormHandle As IntPtr
    ''' <summary>
    ''' Starts as the current directory; its root decides which drive Fill() lists at the top level.
    ''' </summary>
    Private _selectedPath As String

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

    Public Sub New()
        ShowLines = False
        ShowPlusMinus = False

        Dim ic As Icon

        Dim fi As New API.SHFILEINFO

        ' The Windows folder's icon is asked for, and its shell handle is wrapped by
        ' Icon.FromHandle.
        API.SHGetFileInfo(Environment.GetEnvironmentVariable("WINDIR"), API.FILE_ATTRIBUTE_NORMAL, fi, Marshal.SizeOf(fi), API.SHGFI_ICON Or API.SHGFI_SMALLICON)
        ic = Icon.FromHandle(fi.hIcon)
        iml.Images.Add("closed folder", ic)

        ' A fresh structure keeps the second call from seeing the first call's results.
        fi = New API.SHFILEINFO
        API.SHGetFileInfo(Environment.GetEnvironmentVariable("WINDIR"), API.FILE_ATTRIBUTE_NORMAL, fi, Marshal.SizeOf(fi), API.SHGFI_ICON Or API.SHGFI_SMALLICON Or API.SHGFI_OPENICON)
        ic = Icon.FromHandle(fi.hIcon)
        iml.Images.Add("open folder", ic)

        ImageList = iml

        _selectedPath = CurDir()

        ' Fill must run first, because expandAndShowNode only walks nodes that already exist.
        Fill()
        expandAndShowNode(Nodes, _selectedPath)

    End Sub

    ''' <summary>
    ''' The containing form's handle is only found once the control is sited; notifications go to it
    ''' and driveMsgHandler is built on it. A tree put in a container that is not on a form yet finds
    ''' no form, and then sends and receives no folder messages.
    ''' </summary>
    Protected Overloads Overrides Sub InitLayout()
        Dim p As Form = FindForm()
        ' An earlier handler is released first, so a repeated InitLayout leaves only one attached.
        If msgHandler IsNot Nothing Then msgHandler.ReleaseHandle()
        If p IsNot Nothing Then
            _parentFormHandle = p.Handle

            msgHandler = New driveMsgHandler(parentFormHandle)
        End If

        MyBase.InitLayout()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The hook on the form's window goes with the control.
        If disposing AndAlso msgHandler IsNot Nothing Then msgHandler.ReleaseHandle()
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' With no node, the subfolders of selectedPath's root are added at the top level, so
    ''' "D:\Music" lists "D:\". A subfolder that fails is skipped, and a failure listing the parent
    ''' adds nothing.
    ''' </summary>
    Private Overloads Sub Fill(Optional ByVal dirNode As TreeNode = Nothing)
        Dim di As New DirectoryInfo(If(dirNode IsNot Nothing, dirNode.Name, Path.GetPathRoot(selectedPath)))

        Try
            Dim directories As DirectoryInfo() = di.GetDirectories()

            Dim dir As DirectoryInfo
            For Each dir In directories
                Try
                    Dim tn As TreeNode = (If(dirNode IsNot Nothing, dirNode.Nodes, Nodes)).Add(dir.FullName, dir.Name, 0, 1)

                    ' A folder with subfolders of its own gets a "*" child, so it shows as
                    ' expandable before its children are read.
                    If Directory.GetDirectories(dir.FullName).Count() > 0 Then
                        tn.Nodes.Add("*")
                    End If

                Catch
                End Try
            Next dir

        Catch
        End Try

    End Sub

    Protected Overloads Overrides Sub OnBeforeExpand(ByVal e As TreeViewCancelEventArgs)

        ' The placeholder is swapped for real children once, with BeginUpdate and EndUpdate
        ' holding the redraw until the new nodes are in.
        If e.Node.Nodes(0).Text = "*" Then
            BeginUpdate()
            e.Node.Nodes.Clear()
            Fill(e.Node)
            EndUpdate()
        End If
        MyBase.OnBeforeExpand(e)

    End Sub

    Protected Overrides Sub OnAfterSelect(ByVal e As System.Windows.Forms.TreeViewEventArgs)
        _selectedPath = e.Node.Name

        Try
            ' Listing the files acts as a readability check: if it throws, the form is sent "null"
            ' instead of the path.
            Dim fc As Integer = Directory.GetFiles(selectedPath).Count()

            ' A zero handle means InitLayout found no form, so nothing is sent.
            If parentFormHandle <> Nothing Then
                API.SendMessage(parentFormHandle, &H1002, 0, selectedPath)
            End If

        Catch ex As Exception
            If Not parentFormHandle = Nothing Then
                API.SendMessage(parentFormHandle, &H1002, 0, "null")
            End If

        End Try

        MyBase.OnAfterSelect(e)
    End Sub

    ''' <summary>
    ''' Walks down one matching node per level, so the deepest match on the path is left as
    ''' SelectedNode.
    ''' </summary>
    Private Sub expandAndShowNode(ByVal startNodes As TreeNodeCollection, ByVal path As String)

        For Each n As TreeNode In startNodes

            ' Prefix match on full paths, up to a separator: for C:\Docs\A, C:\Docs is expanded first,
            ' and not a sibling C:\Doc. Its children are loaded here, since Expand loads them only
            ' once the tree has a window; then C:\Docs\A is selected.
            If (path & IO.Path.DirectorySeparatorChar).StartsWith(n.Name & IO.Path.DirectorySeparatorChar) Then
                If n.GetNodeCount(False) > 0 AndAlso n.Nodes(0).Text = "*" Then
                    n.Nodes.Clear()
                    Fill(n)
                End If
                n.Expand()
                n.EnsureVisible()
                SelectedNode = n

                If n.GetNodeCount(False) > 0 Then
                    expandAndShowNode(n.Nodes, path)
                Else
                    ' The matched folder has no subfolders, so the path is as deep as the tree
                    ' goes.
                    Exit For  'stop looping through the nodes
                End If

            End If

        Next n

    End Sub

    Private Sub msgHandler_msgReceived(ByVal drive As System.IntPtr) Handles msgHandler.msgReceived
        ' The pointer is read as an ANSI string, and that string becomes the new selected path.
        _selectedPath = Marshal.PtrToStringAnsi(drive)
        Nodes.Clear()

        Try
            Dim fc As Integer = Directory.GetFiles(selectedPath).Count()

            If Not parentFormHandle = Nothing Then
                API.SendMessage(parentFormHandle, &H1002, 0, selectedPath)
            End If

        Catch ex As Exception
            If Not parentFormHandle = Nothing Then
                API.SendMessage(parentFormHandle, &H1002, 0, "null")
            End If
        End Try

        ' Fill() then lists the new path's drive root, after the form has been sent the path.
        Fill()
    End Sub
End Class
