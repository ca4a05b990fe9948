' Shows the access log table from an OLE DB database in a details list view, newest entries first,
' and rebuilds it on load and on every Timer1 tick through VerHistorico. Users can sort by
' clicking column headers; sortColumn remembers the last clicked column so that a repeat click
' flips the direction. The clear menu item asks for confirmation, then LimparHistorico deletes
' every log row and empties the list, returning whether that worked.
Imports System.Data.OleDb

Public Class FrmHistorico
    ''' <summary>
    ''' The value -1 matches no real column index, so the first header click always counts as a new
    ''' column and starts in ascending order.
    ''' </summary>
    Private sortColumn As Integer = -1 'ordena listview ao clicar no cabeçalho
    Private Sub FrmHistorico_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'idioma
        Call Idiomas.Traduzir()
        Call TraduzirXML.TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "historico", Me)
        ' This runs after the translation calls because the column headers it builds read their
        ' text from Idiomas.
        Call Me.VerHistorico()
        LimparToolStripMenuItem.Text = Idiomas._Limpar

    End Sub

    Private Sub VerHistorico()

        Try

            ' Any exception in the query is only logged, so the list keeps whatever rows were
            ' added before the failure.
            Using conn As New OleDbConnection(SYBEVAN.bancodedados.CONNECTION_STRING)
            Dim select_sql As String = ""

            conn.Open()

            select_sql = "SELECT * FROM logacessos ORDER BY inclusao desc"

            Dim item As ListViewItem

            Dim cmd As New OleDb.OleDbCommand(select_sql, conn)

            Dim odr As OleDbDataReader = cmd.ExecuteReader

            ' Clearing both items and columns makes the method safe to call again from the timer
            ' without adding duplicate columns.
            ListView1.Items.Clear()

            ListView1.Columns.Clear()

            ListView1.View = View.Details
            ListView1.Columns.Add(Idiomas._ListViewData, 80, HorizontalAlignment.Left)
            ListView1.Columns.Add(Idiomas._ListViewUsuario, 140, HorizontalAlignment.Left)
            ListView1.Columns.Add(Idiomas._ListViewHistorico, 282, HorizontalAlignment.Left)
            ListView1.Columns.Add(Idiomas._ListViewEndereco, 100, HorizontalAlignment.Left)
            ListView1.Columns.Add(Idiomas._ListViewTitulo, 240, HorizontalAlignment.Left)
            ListView1.Columns.Add(Idiomas._ListViewLocalizacao, 130, HorizontalAlignment.Left)
            ' A width of 0 hides the record id while keeping it on each row as the last subitem,
            ' at index 6.
            ListView1.Columns.Add("ID", 0)

            Do While odr.Read = True
                ' The text of each row's first column is the inclusion timestamp, and the subitems
                ' that follow keep the header order.
                item = ListView1.Items.Add(CType(odr.Item("inclusao").ToString, String))

                item.SubItems.Add(CType(odr.Item("usuario").ToString, String))
                item.SubItems.Add(CType(odr.Item("historico").ToString, String))
                item.SubItems.Add(CType(odr.Item("endereco").ToString, String))
                item.SubItems.Add(CType(odr.Item("titulo").ToString, String))
                item.SubItems.Add(CType(odr.Item("localizacao").ToString, String))
                item.SubItems.Add(CType(odr.Item("id").ToString, String))
            Loop

            odr.Close()

            conn.Close()
            End Using

        Catch ex As Exception

            ErrorLogs.Logerrors(ex)

        End Try

    End Sub

    Private Sub ListView1_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles ListView1.ColumnClick

        ' For example, clicking column 2 sets ascending, clicking column 2 again flips it to
        ' descending, and then clicking column 4 resets it to ascending.
        If (e.Column <> sortColumn) Then
            ' Set the sort column to the new column.
            sortColumn = e.Column
            ' Set the sort order to ascending by default.
            ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        Else
            ' Determine what the last sort order was and change it.
            If (ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending) Then
                ListView1.Sorting = System.Windows.Forms.SortOrder.Descending
            Else
                ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
            End If
        End If
        ' Call the sort method to manually sort.
        ListView1.Sort()
        ' Set the ListViewItemSorter property to a new ListViewItemComparer
        ' object.
        ListView1.ListViewItemSorter = New ListViewItemComparer(e.Column, ListView1.Sorting)
    End Sub

    Private Sub LimparToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LimparToolStripMenuItem.Click
        If ListView1.Items.Count > 0 Then
            ' The confirmation is shown only when there are rows, and deletion goes ahead only if
            ' the dialog returns OK.
            Dim resultado = SYBEVAN.Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._DesejaLimpar, True, True, "", My.Resources.ajuda64x64, 314, 133, "finalizar")
            If resultado = Windows.Forms.DialogResult.OK Then
                ' The success notice appears only on True, because LimparHistorico has already
                ' shown its own error message on failure.
                If LimparHistorico() Then
                    Call SYBEVAN.Funcoes.TelaAviso(Idiomas._Sucesso, Idiomas._RegistrosExcluidos, False, True, "Ok", My.Resources.confirmar64x64, 314, 133)
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns True only after the DELETE has run and the list has been cleared. Any exception is
    ''' logged, shown to the user, and leaves the result False.
    ''' </summary>
    Public Function LimparHistorico() As Boolean

        Dim result As Boolean = False

        Try

            Using conn As New OleDbConnection(SYBEVAN.bancodedados.CONNECTION_STRING)
            Dim cmd As New OleDbCommand

            cmd.Connection = conn
            cmd.CommandType = CommandType.Text

            conn.Open()

            ' The statement has no WHERE clause, so it removes every row in logacessos.
            Dim delete_string = "DELETE FROM logacessos"

            cmd.CommandText = delete_string
            cmd.ExecuteNonQuery()

            ListView1.Items.Clear()
            result = True
            End Using
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Call SYBEVAN.Funcoes.TelaAviso(Idiomas._OcorreuErro, Idiomas._OcorreuErro & vbNewLine & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
        End Try

        Return result

    End Function

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Each tick reloads the whole table, so new log entries appear without reopening the form.
        Call VerHistorico()

    End Sub

    Private Sub FrmHistorico_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' When a resize ends, the form is forced back to maximized and the list is docked to fill
        ' it.
        Me.WindowState = FormWindowState.Maximized
        ListView1.Dock = DockStyle.Fill
    End Sub

    Private Sub FrmHistorico_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim clear As New SYBEVAN.clsMemory
        clear = Nothing
        MyBase.Dispose()
    End Sub
End Class
