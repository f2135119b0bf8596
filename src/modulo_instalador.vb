' Holds one shared AudioPlayer and wraps the Windows INI profile functions so settings can be read
' and written as plain strings.
Imports System.Runtime.InteropServices
Imports System.Text

Module Modulo_instalador
    ''' <summary>
    ''' AudioPlayer.Open copies this instance's Volume, so any player that is opened takes on the
    ''' volume last set here.
    ''' </summary>
    Public player As New AudioPlayer


    Public Declare Auto Function GetPrivateProfileString Lib "Kernel32" (ByVal lpAppName As String, ByVal lpKeyName As String, _
     ByVal lpDefault As String, ByVal lpReturnedString As StringBuilder, ByVal nSize As Int32, ByVal lpFileName As String) As Int32


Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal _
lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Int32

    Public Declare Function mciGetErrorString Lib "winmm.dll" Alias "mciGetErrorStringA" _
    (ByVal dwError As Integer, ByVal lpstrBuffer As String, ByVal uLength As _
    Integer) As Integer

   

    Public Function ReadIni(ByVal file_name As String, ByVal section_name As String, _
    ByVal key_name As String, ByVal default_value As String) As String


        ' The 500-character buffer caps what can be read, so longer values come back cut short.
        Dim sb As New StringBuilder(500)

        ' The API fills the buffer with default_value when the section or key is absent.
        GetPrivateProfileString(section_name, key_name, default_value, sb, 500, file_name)

        ReadIni = sb.ToString
    End Function
    Public Function WriteINI(ByVal Secao As String, ByVal Entrada As String, ByVal Texto As String, ByVal Arquivo As String) As Integer
        WritePrivateProfileString(Secao, Entrada, Texto, Arquivo)
        ' Returns 1 whatever WritePrivateProfileString reports.
        Return 1
    End Function

End Module
