' Supplies the Win32 directory-search and attribute declarations, the structure layouts they fill,
' and module-level variables for GDI+ image work. The module has no methods. FindFirstFile opens a
' search and fills WIN32_FIND_DATA, FindNextFile advances it with the returned handle, and
' FindClose ends it. The Public fields hold bitmap, drawing and effect state that any code in the
' project can read and change.
Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Module SubModule

    ''' <summary>
    ''' The two Integers are the low and high halves of one 64-bit time value, kept in that order to
    ''' match the native layout.
    ''' </summary>
    Public Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure

    Public Structure WIN32_FIND_DATA
        Dim dwFileAttributes As Integer
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        Dim nFileSizeHigh As Integer
        Dim nFileSizeLow As Integer
        Dim dwReserved0 As Integer
        Dim dwReserved1 As Integer
        ''' <summary>
        ''' SizeConst keeps each name array inline at a fixed length so the managed structure has
        ''' the native record's size; 260 equals MAX_PATH.
        ''' </summary>
        <VBFixedString(260), System.Runtime.InteropServices.MarshalAs(UnmanagedType.ByValArray, SizeConst:=260)> Dim cFileName() As Char
        <VBFixedString(14), System.Runtime.InteropServices.MarshalAs(UnmanagedType.ByValArray, SizeConst:=14)> Dim cAlternate() As Char
    End Structure

    ''' <summary>
    ''' FindFirstFile returns this value when nothing matches or the call fails; any other handle it
    ''' returns must later be passed to FindClose.
    ''' </summary>
    Public Const INVALID_HANDLE_VALUE As Short = -1
    Public Const MAX_PATH As Short = 260

    'find first file
    Declare Function FindFirstFile Lib "kernel32" Alias "FindFirstFileA" (ByVal lpFileName As String, ByRef lpFindFileData As WIN32_FIND_DATA) As Integer
    'find next file
    Declare Function FindNextFile Lib "kernel32" Alias "FindNextFileA" (ByVal hFindFile As Integer, ByRef lpFindFileData As WIN32_FIND_DATA) As Integer

    Declare Function FindClose Lib "kernel32" (ByVal hFindFile As Integer) As Integer

    Public Const FILE_ATTRIBUTE_ARCHIVE As Integer = &H20
    Public Const FILE_ATTRIBUTE_NORMAL As Integer = &H80
    ''' <summary>
    ''' Returns the attribute bits, to be tested with And against flags such as the two above; it
    ''' returns -1 when the path cannot be queried.
    ''' </summary>
    Declare Function GetFileAttributes Lib "kernel32" Alias "GetFileAttributesA" (ByVal lpFileName As String) As Integer

    '***************************************************************************
    'Colocamos las globales que usaremos con jpg extremas
    'GDI +

    Public AnchoImagen As Single
    Public AltoImagen As Single

    ''' <summary>
    ''' These GDI+ objects live at module scope and persist between calls; assigning a new object
    ''' does not dispose the one it replaces.
    ''' </summary>
    Public bmCopia As Bitmap
    Public Gr As Graphics
    Public Brocha As TextureBrush
    Public VelocidadEfecto As Integer

    'Globales posteriormente añadidas
    Public Contador As Integer
    Public Aumento As Single
    Public AnguloGiro As Single
    Public xAumentaPos As Single
    Public yAumentaPos As Single
    Public EsPrimera As Boolean
'***************************************************************************

End Module
