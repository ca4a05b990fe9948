' Reads and writes INI settings through the Windows profile-string API, and decides where a data
' file lives. CheckFile prefers a copy in the VirtualStore folder for this product and otherwise
' falls back to the plain path.
Imports System.IO

Module modINI
    Private Declare Unicode Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer
    Private Declare Unicode Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringW" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Integer, ByVal lpFileName As String) As Integer

    Sub WriteIni(ByVal iniFileName As String, ByVal Section As String, ByVal ParamName As String, ByVal ParamVal As String)
        Dim L1 As Integer
        L1 = WritePrivateProfileString(Section, ParamName, ParamVal, iniFileName)
    End Sub

    Function ReadIni(ByVal IniFileName As String, ByVal Section As String, ByVal ParamName As String, ByVal ParamDefault As String) As String
        Dim ret As String
        ' The API copies into this 1024-character buffer and returns how many characters it wrote,
        ' not counting the terminator.
        ret = Space$(1024)
        Dim L As Long
        L = GetPrivateProfileString(Section, ParamName, ParamDefault, ret, Len(ret), IniFileName)
        ' Keeping only the first L characters drops the space padding. A missing key returns
        ' ParamDefault.
        ReadIni = Left$(ret, L)
    End Function

    Function CheckFile(ByVal FilePath As String, ByVal FileName As String) As String
        Dim pp As String = ""
        Dim aa As String = ""
        If FilePath.EndsWith("\") Then
            pp = FilePath
        Else
            pp = FilePath & "\"
        End If
        ' With FilePath "C:\Data", this checks "C:\Data\VirtualStore\Program Files (x86)\<product
        ' name>\FileName" first.
        aa = pp & "VirtualStore\Program Files (x86)\" & Application.ProductName & "\"
        If File.Exists(aa & FileName) Then
            FilePath = aa
            Return aa & FileName
        Else
            If File.Exists(pp & FileName) Then
                Return pp & FileName
            Else
                Return pp & FileName
            End If
        End If
    End Function

End Module
