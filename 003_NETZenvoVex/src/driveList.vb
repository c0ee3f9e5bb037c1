' Fills a drop-down with every logical drive, each drawn with its shell icon and display name, and
' starts on the current directory's drive. Picking a drive takes the letter from the display name
' and sends the root path to the parent form's window as message 4097 (&H1001), which
' driveMsgHandler watches for. The form handle is only known after layout.
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

<Designer(GetType(driveListDesigner))>
Public Class driveList
    Inherits ComboBox

    ''' <summary>
    ''' Images are keyed by display name, the same text as each item, which is how drawing finds an
    ''' item's icon.
    ''' </summary>
    Private iml As New ImageList
    Private winApi As New API

    Private _parentFormHandle As IntPtr
    Private _selectedDrive As String

    Private ReadOnly Property parentFormHandle() As IntPtr
        Get
            Return _parentFormHandle
        End Get
    End Property

    Private ReadOnly Property selectedDrive() As String
        Get
            Return _selectedDrive
        End Get
    End Property

    Public Sub New()

        Dim drives As String() = Directory.GetLogicalDrives()

        For Each drive As String In drives
            Dim shinfo As New API.SHFILEINFO()
            API.SHGetFileInfo(drive, API.FILE_ATTRIBUTE_NORMAL, shinfo, Marshal.SizeOf(shinfo), API.SHGFI_ICON Or API.SHGFI_SMALLICON Or API.SHGFI_DISPLAYNAME Or API.SHGFI_TYPENAME)
            Dim driveIcon As Icon = Icon.FromHandle(shinfo.hIcon)
            iml.Images.Add(shinfo.szDisplayName, driveIcon)
            Items.Add(shinfo.szDisplayName)
        Next

        Me.DropDownStyle = ComboBoxStyle.DropDownList
        Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawVariable
        Me.ItemHeight = iml.ImageSize.Height
        Me.MaxDropDownItems = drives.Count
        ' E.g. a current directory under C:\ gives "C:", choosing the item ending "(C:)"; with no
        ' match the index is -1 and nothing is selected.
        Me.SelectedIndex = Array.FindIndex(Items.Cast(Of String).ToArray, Function(s) s.EndsWith("(" & Path.GetPathRoot(CurDir).ToUpper.TrimEnd("\") & ")"))

    End Sub

    Protected Overrides Sub InitLayout()

        Dim parentForm As Form = Me.FindForm()
        ' The parent form is only reachable once the control is sited, so its handle is
        ' captured here rather than in New; in a container not on a form yet, it stays zero.
        If parentForm IsNot Nothing Then _parentFormHandle = parentForm.Handle
        MyBase.InitLayout()

    End Sub

    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)

        If e.Index <> -1 Then
            e.Graphics.DrawImage(iml.Images(Items(e.Index).ToString), e.Bounds.Left, e.Bounds.Top)
            ' Text starts at x 18, just past the 16-pixel icon drawn at the item's left edge.
            e.Graphics.DrawString(Items(e.Index).ToString, Font, Brushes.Black, 18, e.Bounds.Top + 4)
        End If

        MyBase.OnDrawItem(e)

    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
        If Me.SelectedIndex = -1 Then Exit Sub

        ' E.g. "Local Disk (C:)" gives group "C:" and a selected drive of "C:\".
        Dim regEx = New Regex("\(([A-Z]:)\)")
        Dim drive As String = regEx.Match(SelectedItem.ToString()).Groups(1).Value

        _selectedDrive = drive & "\"
        API.SendMessage(parentFormHandle, 4097, 0, selectedDrive)

        MyBase.OnSelectedIndexChanged(e)

    End Sub

End Class
