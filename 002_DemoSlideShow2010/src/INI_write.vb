' Reads and writes INI values through the ANSI Win32 profile functions and runs the startup
' sequence. Main asks GetPassword for the Passwd/Prompt value from the INI beside the executable.
' On a match with PasswordKey it sets Run_SW to 0; otherwise it first shows frmDialogs modally.
' Run_SW then decides whether Button5_2 is visible, and frmEffect and frmMain are shown modally
' one after the other.
Imports System.Runtime.InteropServices

Module INI_write

    ''' <summary>
    ''' Starts with a backslash because it is appended straight to Application.StartupPath, which
    ''' has no trailing separator.
    ''' </summary>
    Public Const INIfile As String = "\SlideShowDemo.ini"
    Public Run_SW As Integer
Public Const PasswordKey = "YOUR_PASSWORD_KEY"

    ' Declaraciones de las APIs
    Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias _
    "GetPrivateProfileStringA" (ByVal lpAppName As String, _
    ByVal lpKeyName As String, ByVal lpDefault As String, _
    ByVal lpReturnedString As String, ByVal nSize As Integer, _
    ByVal lpFileName As String) As Integer
    Declare Function WritePrivateProfileString Lib "KERNEL32.DLL" _
    Alias "WritePrivateProfileStringA" (ByVal lpAppName As String, _
    ByVal lpKeyName As String, ByVal lpString As String, _
    ByVal lpFileName As String) As Integer

   Public Function ReadINI(ByVal ApName As String, ByVal KeyName _
    As String, ByVal Defaults As String, ByVal Filename As String) As String
        Dim Temp As String
        Temp = Space$(255)
        GetPrivateProfileString(ApName, KeyName, Defaults, Temp, Len(Temp), Filename)
        ' The API writes a null-terminated string into the 255-space buffer, so the result is cut
        ' before the first Chr(0). For an empty value, Chr(0) comes first, InStr gives 1 and the
        ' result is an empty string.
        ReadINI = Left(Temp, InStr(Temp, Chr(0)) - 1)
    End Function

   Public Sub WriteIni(ByVal ApName As String, ByVal KeyName As String, _
    ByVal Param As String, ByVal Filename As String)
        WritePrivateProfileString(ApName, KeyName, Param, Filename)
    End Sub


    Sub Main()


        If GetPassword() = PasswordKey Then
            Run_SW = 0
        Else

        frmDialogs.ShowDialog()

        End If

        ' Run_SW is an Integer that starts at 0, so the button is hidden only if the value has
        ' become non-zero by this point.
        If Run_SW = 0 Then
           frmMain.Button5_2.Visible = True
        Else
            frmMain.Button5_2.Visible = False
        End If

        frmEffect.ShowDialog()
        frmMain.ShowDialog()

    End Sub


    Public Function GetPassword() As String
        On Error GoTo L0
        GetPassword = ReadINI("Passwd", "Prompt", "", Application.StartupPath & INIfile)
        Exit Function
L0:
        ' On any error while reading, the result becomes the string form of True, which Main then
        ' compares with PasswordKey.
        GetPassword = True
    End Function

End Module
