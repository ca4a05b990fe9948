Imports System.IO

''' <summary>
''' Command console opened in a tab of the main window: each line typed in txtComando runs in the
''' system's command interpreter (ComSpec, or /bin/sh where there is none) and its output is
''' appended to txtSaida. "cls" clears the screen.
''' </summary>
Public Class FrmConsole

    Private Pasta As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile)

    Private Sub FrmConsole_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        txtSaida.Text = Pasta & "> "
        txtComando.Select()
    End Sub

    Private Sub TxtComando_KeyDown(sender As Object, e As KeyEventArgs) Handles txtComando.KeyDown
        If e.KeyCode <> Keys.Enter Then Exit Sub
        e.SuppressKeyPress = True
        Dim Comando As String = txtComando.Text.Trim
        txtComando.Clear()
        If Comando.ToLower = "cls" Or Comando.ToLower = "clear" Then
            txtSaida.Text = Pasta & "> "
            Exit Sub
        End If
        txtSaida.AppendText(Comando & vbCrLf & Executar(Comando) & vbCrLf & Pasta & "> ")
    End Sub

    ''' <summary>
    ''' Runs one command and returns what it wrote to its output and error streams. "cd DIR"
    ''' changes the folder the next commands run in.
    ''' </summary>
    Private Function Executar(ByVal Comando As String) As String
        If Comando = "" Then Return ""
        If Comando.ToLower.StartsWith("cd ") Then
            Dim Destino As String = Path.GetFullPath(Path.Combine(Pasta, Comando.Substring(3).Trim))
            If Directory.Exists(Destino) Then
                Pasta = Destino
                Return ""
            End If
            Return Destino & ": ?"
        End If
        Try
            Dim Interpretador As String = Environment.GetEnvironmentVariable("ComSpec")
            Dim Processo As New Process
            With Processo.StartInfo
                If String.IsNullOrEmpty(Interpretador) Then
                    .FileName = "/bin/sh"
                    .Arguments = "-c """ & Comando.Replace("""", "\""") & """"
                Else
                    .FileName = Interpretador
                    .Arguments = "/c " & Comando
                End If
                .WorkingDirectory = Pasta
                .UseShellExecute = False
                .CreateNoWindow = True
                .RedirectStandardOutput = True
                .RedirectStandardError = True
            End With
            Processo.Start()
            Dim Erro = Processo.StandardError.ReadToEndAsync()
            Dim Saida As String = Processo.StandardOutput.ReadToEnd()
            Processo.WaitForExit()
            Return (Saida & Erro.Result).TrimEnd().Replace(vbLf, vbCrLf).Replace(vbCr & vbCrLf, vbCrLf)
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function
End Class
