' Holds the Win32 declarations the folder tree calls: flag values for SHGetFileInfo, the
' SHFILEINFO structure it fills, and an ANSI SendMessage import that passes a string to another
' window.
Imports Microsoft.VisualBasic
Imports System
Imports System.Runtime.InteropServices

Public Class API
#Region "Constants"
    ''' <summary>
    ''' These flags are ORed into uFlags, so SHGFI_ICON Or SHGFI_SMALLICON gives &amp;H101, a small
    ''' icon handle.
    ''' </summary>
    Public Const SHGFI_ICON As Integer = &H100
    Public Const SHGFI_SMALLICON As Integer = &H1
    Public Const SHGFI_DISPLAYNAME As Integer = &H200
    Public Const SHGFI_TYPENAME As Integer = &H400
    Public Const SHGFI_OPENICON As Integer = &H2
    Public Const FILE_ATTRIBUTE_NORMAL As Integer = &H80
    Public Const CSIDL_DRIVES As Integer = &H11
#End Region

#Region "Structures"

    ''' <summary>
    ''' Fixed 260 and 80 character buffers give the ANSI shell layout, and Marshal.SizeOf of this
    ''' structure is what callers pass as cbFileInfo.
    ''' </summary>
    Public Structure SHFILEINFO
        Public hIcon As IntPtr
        Public iIcon As Integer
        Public dwAttributes As Integer
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=260)> _
        Public szDisplayName As String
        <MarshalAs(UnmanagedType.ByValTStr, SizeConst:=80)> _
        Public szTypeName As String
    End Structure

#End Region
#Region "Declarations"
    ''' <summary>
    ''' With SHGFI_ICON set, the icon handle comes back in psfi.hIcon rather than in the return
    ''' value.
    ''' </summary>
    <DllImport("shell32.dll", entrypoint:="SHGetFileInfo", charset:=CharSet.Ansi, _
     SetLastError:=True, ExactSpelling:=True)> _
    Public Shared Function SHGetFileInfo(<MarshalAs(UnmanagedType.VBByRefStr)> ByRef pszPath As String, ByVal dwFileAttributes As Integer, _
    ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' The lParam string is marshalled as a by-reference ANSI buffer.
    ''' </summary>
    <DllImport("user32.dll", entrypoint:="SendMessageA", ExactSpelling:=True, _
    CharSet:=Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> _
    Public Shared Function SendMessage(ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As Integer, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lParam As String) As Integer
    End Function

#End Region

End Class
