Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Security.Principal

''' <summary>
''' Runs code under another Windows account: BeginImpersonation logs the user on and impersonates
''' it, EndImpersonation returns to the program's own account. The user may be "DOMAIN\user"
''' or "user@domain"; without a domain the local machine is used.
''' </summary>
Public Class AliasAccount
    ''' <summary>
    ''' With this logon type the thread keeps its own identity for local access, and the given
    ''' credentials are used only for outbound network connections.
    ''' </summary>
    Private Const LOGON32_LOGON_NEW_CREDENTIALS As Integer = 9
    Private Const LOGON32_PROVIDER_DEFAULT As Integer = 0

    Private Declare Auto Function LogonUser Lib "advapi32.dll" (ByVal lpszUsername As String, ByVal lpszDomain As String, ByVal lpszPassword As String,
                                                                ByVal dwLogonType As Integer, ByVal dwLogonProvider As Integer, ByRef phToken As IntPtr) As Boolean
    Private Declare Auto Function CloseHandle Lib "kernel32.dll" (ByVal handle As IntPtr) As Boolean

    ''' <summary>
    ''' The next three fields are set once by the constructor from the account text and the
    ''' password.
    ''' </summary>
    Private _usuario As String
    Private _dominio As String
    Private _senha As String
    Private _contexto As WindowsImpersonationContext = Nothing
    Private _token As IntPtr = IntPtr.Zero

    ''' <summary>
    ''' A null Usuario throws at Contains. The default "." makes LogonUser look in the local account
    ''' database.
    ''' </summary>
    Public Sub New(ByVal Usuario As String, ByVal Senha As String)
        _senha = Senha
        _dominio = "."
        _usuario = Usuario
        If Usuario.Contains("\") Then
            _dominio = Usuario.Substring(0, Usuario.IndexOf("\"))
            _usuario = Usuario.Substring(Usuario.IndexOf("\") + 1)
        ElseIf Usuario.Contains("@") Then
            _usuario = Usuario.Substring(0, Usuario.IndexOf("@"))
            _dominio = Usuario.Substring(Usuario.IndexOf("@") + 1)
        End If
    End Sub

    Public Sub BeginImpersonation()
        ' On failure the Windows error code is wrapped in a Win32Exception, and no impersonation
        ' starts.
        If Not LogonUser(_usuario, _dominio, _senha, LOGON32_LOGON_NEW_CREDENTIALS, LOGON32_PROVIDER_DEFAULT, _token) Then
            Throw New Win32Exception(Marshal.GetLastWin32Error())
        End If
        ' The context is kept so EndImpersonation can revert to the program's own account.
        _contexto = WindowsIdentity.Impersonate(_token)
    End Sub

    ''' <summary>
    ''' Each step checks its field and resets it, so a second call, or a call without
    ''' BeginImpersonation, does nothing. Impersonation is undone before the token it was made from
    ''' is closed.
    ''' </summary>
    Public Sub EndImpersonation()
        If _contexto IsNot Nothing Then
            _contexto.Undo()
            _contexto = Nothing
        End If
        If _token <> IntPtr.Zero Then
            CloseHandle(_token)
            _token = IntPtr.Zero
        End If
    End Sub

End Class
