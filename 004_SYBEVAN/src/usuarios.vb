' Fills a ListView with all user rows in id order and decrypts the stored email and login columns
' before showing them. Failures are logged and reported in a message screen on the given form.
Imports System.Data.OleDb

Module Usuarios
    Public Sub ListarUsuarios(ByVal Formulario As Form, ByVal Lista As ListView)
        Dim Conexao As New OleDbConnection(bancodedados.CONNECTION_STRING)
        Dim SQL As String = ""
        Dim leitor As OleDbDataReader = Nothing

        Try
            Conexao.Open()

            SQL = "SELECT * FROM usuarios ORDER BY id"
            Dim comando As OleDbCommand = New OleDbCommand(SQL, Conexao)
            leitor = comando.ExecuteReader()

            Lista.Items.Clear()
            While leitor.Read
                ' Ids are padded with zeros to six digits, so 42 becomes "000042" and text sorting
                ' on this column follows numeric order.
                With Lista.Items.Add(leitor("id").ToString.PadLeft(6, "0"c))
                    .SubItems.Add(leitor("nome").ToString)
                    .SubItems.Add(bancodedados.Encriptacao.DecryptData(leitor("email").ToString))
                    .SubItems.Add(bancodedados.Encriptacao.DecryptData(leitor("usuario").ToString))
                    .SubItems.Add(leitor("Bloqueado").ToString)
                End With
            End While

            Lista.Refresh()
            leitor.Close()
            Conexao.Close()

            Lista.Focus()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Funcoes.TelaMensagem(Formulario, Idiomas._OcorreuErro, Idiomas._OcorreuErro & vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro, 314, 133, "finalizar")
        Finally
            ' Closing again here also releases the reader and the connection when an exception
            ' ended the Try block early.
            If leitor IsNot Nothing Then leitor.Close()
            Conexao.Close()
        End Try
    End Sub

End Module
