' Runs one SQL statement against SQLite for the SQL editor form and shows the outcome, either as a
' bound result grid or as a coloured text summary. The caller fills the public fields, then calls
' Executar, which runs DelegateExecutar and falls back to ExecutarSQLite. ExecutarSQLite sorts the
' statement by keywords found in Comando. Non-queries go through ExecuteNonQuery and queries
' through Fill. The result is added to sResumo, and Sucesso reports whether the statement
' succeeded. After any CREATE, DROP or ALTER TABLE statement it clicks the form's open-connection
' button.
Imports System.Data.SQLite
Imports SYBEVAN.FuncoesSQL

Partial Public Class FrmEditorSQL
    Inherits System.Windows.Forms.Form

    Friend NotInheritable Class ProcessamentoSQLite

        Public TxtResultado As RichTextBox
        Public lConsulta As Boolean
        Public sResumo As String
        Public Conexao As SQLiteConnection
        Public Adaptador As SQLiteDataAdapter
        Public SQL As String
        Public DataSetResultado As DataSet
        Public SplitPainel As SplitContainer
        Public Grid As DataGridView
        Public Navegador As BindingNavigator
        Public Resultado As Integer
        Public LblStatus As ToolStripStatusLabel
        Public Indice As Integer
        Public Comando As String
        Public Mensagem As String
        Public Tempo As Integer
        Public NomeTabela As String
        Public FonteDados As BindingSource
        Public LblRegistros As ToolStripStatusLabel
        Public Sucesso As Boolean
        Public Formulario As FrmEditorSQL
        Public DelegateExecutar As Func(Of Boolean)
        Public AcaoAtualizar As Action

        ''' <summary>
        ''' Copies twenty fields from arg0, but not Formulario, DelegateExecutar or AcaoAtualizar,
        ''' so Formulario must be set on the copy before Executar runs. A Nothing argument leaves
        ''' every field at its default.
        ''' </summary>
        Sub New(ByVal arg0 As ProcessamentoSQLite)
            If arg0 IsNot Nothing Then
                TxtResultado = arg0.TxtResultado
                lConsulta = arg0.lConsulta
                sResumo = arg0.sResumo
                Conexao = arg0.Conexao
                Adaptador = arg0.Adaptador
                SQL = arg0.SQL
                DataSetResultado = arg0.DataSetResultado
                SplitPainel = arg0.SplitPainel
                Grid = arg0.Grid
                Navegador = arg0.Navegador
                Resultado = arg0.Resultado
                LblStatus = arg0.LblStatus
                Indice = arg0.Indice
                Comando = arg0.Comando
                Mensagem = arg0.Mensagem
                Tempo = arg0.Tempo
                NomeTabela = arg0.NomeTabela
                FonteDados = arg0.FonteDados
                LblRegistros = arg0.LblRegistros
                Sucesso = arg0.Sucesso
            End If
        End Sub

        ''' <summary>
        ''' Creates DelegateExecutar on first use and keeps it for later calls. The Boolean result
        ''' is thrown away, so callers read Sucesso instead.
        ''' </summary>
        Friend Sub Executar()
            Dim g As Func(Of Boolean)
            If DelegateExecutar IsNot Nothing Then
                g = DelegateExecutar
            Else
                DelegateExecutar = New Func(Of Boolean)(AddressOf ExecutarSQLite)
                g = DelegateExecutar
            End If
            g.Invoke()
        End Sub

        'inicio processamento SQLITE
        Friend Function ExecutarSQLite() As Boolean
            Try
                ' When lParaProcessamento is True, no SQL is run: only the summary built so far is
                ' shown. The text box is visible only if lConsulta is False.
                If lParaProcessamento = True Then
                    TxtResultado.Visible = Not lConsulta
                    TxtResultado.Text = sResumo

                    ColorirTexto(TxtResultado)
                    TxtResultado.Refresh()

                    If lConsulta = False Then
                        ' Moving the caret to the end lets ScrollToCaret bring the newest summary
                        ' entries into view.
                        TxtResultado.SelectionStart = Len(TxtResultado.Text)
                        TxtResultado.ScrollToCaret()
                        TxtResultado.Select()
                    End If

                    Exit Function
                End If
                ' A new connection and adapter are created on every call, replacing whatever
                ' Conexao and Adaptador held before.
                Conexao = New SQLiteConnection(CONNECTION_STRING_SQL)

                Adaptador = New SQLiteDataAdapter(SQL, Conexao)

                Conexao.Open()

                DataSetResultado = New DataSet

                ' The builder wraps Adaptador, so cb.DataAdapter.SelectCommand is the command
                ' built from SQL.
                Dim cb As New SQLiteCommandBuilder(Adaptador)

                ' Panels are shown according to lConsulta as the caller passed it, before the
                ' statement type is known. The query branch later sets lConsulta to True and shows
                ' them again.
                SplitPainel.Panel2.Visible = Not lConsulta
                Grid.Visible = lConsulta
                Navegador.Visible = lConsulta

                TxtResultado.Visible = Not lConsulta

                ' Unbinding first keeps results from an earlier statement off the screen if this
                ' one fails.
                Navegador.BindingSource = Nothing
                Grid.DataSource = Nothing

                Grid.Refresh()

                ' Each statement is sent once: a query by Fill below, any other here.
                If {"CREATE TABLE", "DROP TABLE", "ALTER TABLE", "DELETE FROM", "INSERT ", "UPDATE "}.Any(Function(c) Comando.ToUpper.Contains(c)) Then Resultado = cb.DataAdapter.SelectCommand.ExecuteNonQuery
                ' Indice counts from zero, so Indice 0 is shown as "#1".
                LblStatus.Text = "Aguarde, processando #" & (Indice + 1).ToString & "..."

                ' Keywords are tested in the same order as the list above, so a command containing
                ' both "DROP TABLE" and "INSERT " gets the drop message. Each non-query adds one
                ' summary entry built from the affected count, the message, the SQL with line
                ' breaks removed, and Tempo.
                If Comando.ToUpper.Contains("CREATE TABLE") Then
                    Mensagem = "Tabela criada com sucesso!"
                    sResumo += Formulario.AtualizaResumoSQL(Resultado, Mensagem, SQL.Replace(vbCrLf, ""), Tempo)
                ElseIf Comando.ToUpper.Contains("DROP TABLE") Then
                    Mensagem = "Tabela excluída com sucesso!"
                    sResumo += Formulario.AtualizaResumoSQL(Resultado, Mensagem, SQL.Replace(vbCrLf, ""), Tempo)
                ElseIf Comando.ToUpper.Contains("ALTER TABLE") Then
                    Mensagem = "Tabela alterada com sucesso!"
                    sResumo += Formulario.AtualizaResumoSQL(Resultado, Mensagem, SQL.Replace(vbCrLf, ""), Tempo)
                ElseIf Comando.ToUpper.Contains("DELETE FROM") Then
                    Mensagem = "Registros excluído(s) com sucesso!"
                    sResumo += Formulario.AtualizaResumoSQL(Resultado, Mensagem, SQL.Replace(vbCrLf, ""), Tempo)
                ElseIf Comando.ToUpper.Contains("INSERT ") Then
                    Mensagem = "Registro(s) inserido(s) com sucesso!"
                    sResumo += Formulario.AtualizaResumoSQL(Resultado, Mensagem, SQL.Replace(vbCrLf, ""), Tempo)
                ElseIf Comando.ToUpper.Contains("UPDATE ") Then
                    Mensagem = "Registro(s) atualizado(s) com sucesso!"
                    sResumo += Formulario.AtualizaResumoSQL(Resultado, Mensagem, SQL.Replace(vbCrLf, ""), Tempo)
                Else
                    ' Any command that matches none of the keywords is treated as a query.
                    lConsulta = True

                    ' Fills a DataTable named NomeTabela, which FonteDados then exposes to both
                    ' the grid and the navigator.
                    Adaptador.Fill(DataSetResultado, NomeTabela)
                    FonteDados.DataSource = DataSetResultado.Tables(NomeTabela)

                    Navegador.BindingSource = FonteDados
                    Grid.DataSource = FonteDados
                    Grid.Refresh()

                    Grid.Visible = lConsulta
                    Navegador.Visible = lConsulta

                    LblStatus.Image = My.Resources.confirmar24x24
                    LblStatus.Text = "Consulta executada com sucesso!"

                    TxtResultado.Visible = Not lConsulta


                    ' An empty grid clears the record label instead of showing a count of zero.
                    If Grid.Rows.Count = 0 Then
                        LblRegistros.Text = ""
                    Else
                        LblRegistros.Text = "Registros: " & Grid.Rows.Count.ToString
                    End If


                    ' Unlike the non-query branches, a query adds nothing to sResumo.
                    Mensagem = "Consulta executada com sucesso!"
                End If

                Sucesso = True
            Catch ex As Exception
                ' On any exception, the error is logged and shown in the status bar, an error
                ' entry tagged with Indice is added to the summary, and Sucesso becomes False.
                ErrorLogs.Logerrors(ex)
                Grid.Visible = lConsulta
                Navegador.Visible = lConsulta
                LblStatus.Image = My.Resources.error16x16
                LblStatus.Text = ex.Message

                sResumo += Formulario.AtualizarResumoError(ex.Message, SQL.Replace(vbCrLf, ""), Indice)
                Sucesso = False
            Finally
                ' Finally runs after both success and failure, so the open-connection action fires
                ' after any schema-changing statement, even one that failed.
                If (Comando.ToUpper.Contains("CREATE TABLE") = True Or Comando.ToUpper.Contains("DROP TABLE") = True Or Comando.ToUpper.Contains("ALTER TABLE") = True) Then
                    Formulario.BtnAbrirConexaoBanco.PerformClick()
                End If
            End Try
        End Function

    End Class

End Class
