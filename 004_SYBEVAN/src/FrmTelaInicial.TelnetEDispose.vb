' Handles two menu actions of the main form and its disposal. The Telnet item reads an equipment
' id from its Tag, loads that row from the database and starts the configured external Telnet
' program with the row's address, port and line. The arguments are shaped differently when that
' program is PuTTY. The versioning item opens a dialog and reloads the listing when it returns OK.
Option Compare Text

Partial Public Class FrmTelaInicial
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer

    Private Sub MenuAbaConexaoTelnet_Click(sender As Object, e As EventArgs) Handles MenuAbaConexaoTelnet.Click
        Dim Configuracao As String = MenuAbaConexaoTelnet.Tag
        ' The Tag is read as five leading characters, a name up to "#", then the id; for
        ' "abcdeRouter#12", InStr gives 12, so Mid takes 6 characters, "Router".
        Dim nome As String = Mid(Configuracao, 6, InStr(Configuracao, "#") - 6)
        ' Everything after "#" converts to Integer here, before the Try, so a non-numeric tail
        ' raises an unhandled error.
        Dim id As Integer = Mid(Configuracao, InStr(Configuracao, "#") + 1, Len(Configuracao))
        Dim senhacopiada As Boolean = 0
        ' When the configured program file is missing, the click does nothing.
        If IO.File.Exists(bancodedados.ProgramaTelnet) Then
            Try
                Using connec As New OleDb.OleDbConnection(bancodedados.CONNECTION_STRING)
                Dim sSQL As String = ""
                connec.Open()
                sSQL = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND id = " & id
                Dim cmd As New OleDb.OleDbCommand(sSQL, connec)
                Using dr As OleDb.OleDbDataReader = cmd.ExecuteReader()
                While dr.Read()
                    Dim endereco As String = dr("endereco").ToString
                    Dim porta As String = dr("portatelnet").ToString
                    Dim linha As String = dr("linhatelnet").ToString
                    Dim Start As New ProcessStartInfo
                    Start.FileName = bancodedados.ProgramaTelnet
                    ' ToLower makes the PuTTY check case-insensitive.
                    If bancodedados.ProgramaTelnet.ToLower.Contains("putty") Then
                        Start.Arguments = IIf(linha <> "", " " & linha, "-telnet") & " " & endereco & IIf(porta <> "", ":" & porta, "")
                    Else
                        Start.Arguments = IIf(linha <> "", " " & linha, "") & " " & endereco & IIf(porta <> "", " " & porta, "")
                    End If
                    Start.UseShellExecute = True
                    Start.WindowStyle = ProcessWindowStyle.Normal
                    ' One process starts per matching row.
                    Dim p As Process = Process.Start(Start)
                End While
                dr.Close()
                End Using
                connec.Close()
                End Using
            Catch ex As Exception
                Logerrors(ex)
                TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._OcorreuErro & vbNewLine & ex.Message, 0, 1, "OK", My.Resources.erro64x64, 314, 133, "finalizar")
            End Try
        End If
    End Sub

    Private Sub MnuVersionamentoDados_Click(sender As Object, e As EventArgs) Handles MnuVersionamentoDados.Click
        Dim Form As New FrmAtualizarWeb
        ' Cancelling the dialog leaves the listing unchanged.
        If Form.ShowDialog = DialogResult.OK Then
            AtualizarListagem("")
        End If
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally runs the base disposal even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
