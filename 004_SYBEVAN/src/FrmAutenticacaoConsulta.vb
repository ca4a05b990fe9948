' Shows the logged-in user's saved database connections in ListView1 and lets the user pick one to
' connect with, edit it, add a new one, refresh the list or delete it.
' PopularConexaoListViewServidor fills the list on load, from the refresh button, and from
' Timer1's tick. After the registration dialog closes with OK, or after a delete succeeds, the
' code only enables Timer1, so the reload runs on a later tick. The order of the subitems built in
' the fill method is the same order the double-click handler reads them back by index.
Imports System.Data.OleDb

Public Class FrmAutenticacaoConsulta

    Private Sub FrmAutenticacaoConsulta_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PopularConexaoListViewServidor(ListView1)
    End Sub

    ''' <summary>
    ''' Popular conexões
    ''' </summary>
    ''' <param name="Lista">A lista de listview a ser usado de base</param>
    Private Sub PopularConexaoListViewServidor(ByVal Lista As ListView)
        ' These are declared outside the Try so the Finally block can still close them when an
        ' exception is thrown partway through.
        Dim objConnection As OleDbConnection = Nothing
        Dim objDataReader As OleDbDataReader = Nothing
        Try
            ''Relação de usuarios
            objConnection = New OleDbConnection(CONNECTION_STRING)
            Dim listaid As New List(Of String)
            Dim objCommand As OleDbCommand
            Dim stAcesso As String

            objConnection.Open()

            stAcesso = "Select * " & _
                        "FROM conexaosql " & _
                        "WHERE D_E_L_E_T_='N' AND U_S_E_R_ = ?  " & _
                        "ORDER BY tipo,autenticacao,servidor,bancodados,usuario "

            objCommand = New OleDbCommand(stAcesso, objConnection)
            ' OleDb binds "?" placeholders by position, not by name, so this parameter fills the
            ' only "?", the U_S_E_R_ filter, whatever name it is given.
            objCommand.Parameters.AddWithValue("@U_S_E_R_", IdUsuarioLogado)
            objDataReader = objCommand.ExecuteReader()

            ' The list is cleared before any row is read, so an exception during reading leaves
            ' only the rows added up to that point.
            Lista.Items.Clear()
            Lista.SelectedItems.Clear()

            While objDataReader.Read() = True

                '' Carregando as variáveis
                Dim idd As String = ""                                          ''ID do usuário
                Dim tipo As String = ""
                Dim autenticacao As String = ""
                Dim servidor As String = ""
                Dim bancodados As String = ""
                Dim usuario As String = ""
                Dim senha As String = ""
                Dim porta As String = ""
                Dim previlegio As String = ""

                ' Each column that is DBNull keeps its default "", so every later step gets a
                ' string and never Nothing.
                If IsDBNull(objDataReader.Item("id")) = False Then idd = CStr(objDataReader.Item("id"))
                If IsDBNull(objDataReader.Item("tipo")) = False Then tipo = CStr(objDataReader.Item("tipo"))
                If IsDBNull(objDataReader.Item("autenticacao")) = False Then autenticacao = CStr(objDataReader.Item("autenticacao"))
                If IsDBNull(objDataReader.Item("servidor")) = False Then servidor = CStr(objDataReader.Item("servidor"))
                If IsDBNull(objDataReader.Item("bancodados")) = False Then bancodados = CStr(objDataReader.Item("bancodados"))
                If IsDBNull(objDataReader.Item("usuario")) = False Then usuario = CStr(objDataReader.Item("usuario"))
                If IsDBNull(objDataReader.Item("senha")) = False Then senha = CStr(objDataReader.Item("senha"))
                If IsDBNull(objDataReader.Item("porta")) = False Then porta = CStr(objDataReader.Item("porta"))
                If IsDBNull(objDataReader.Item("previlegio")) = False Then previlegio = CStr(objDataReader.Item("previlegio"))

                Dim listViewItem As New ListViewItem() With
                    {
                        .Text = tipo,
                        .ImageIndex = 0
                    }
                ' When autenticacao is "" because its column was NULL, CDbl throws, and the Catch
                ' stops the fill at this row. When the value is not 0, 1 or 2, no label subitem is
                ' added, so servidor lands at index 1 and every later subitem index the handlers
                ' read moves down by one.
                If CDbl(autenticacao) = 0 Then
                    listViewItem.SubItems.Add("").ToString
                ElseIf CDbl(autenticacao) = 1 Then
                    listViewItem.SubItems.Add("Autenticação do Windows").ToString
                ElseIf CDbl(autenticacao) = 2 Then
                    listViewItem.SubItems.Add("Autenticação Sql Server").ToString
                End If
                listViewItem.SubItems.Add(servidor).ToString
                listViewItem.SubItems.Add(porta).ToString
                listViewItem.SubItems.Add(previlegio).ToString
                listViewItem.SubItems.Add(bancodados).ToString
                listViewItem.SubItems.Add(usuario).ToString
                listViewItem.SubItems.Add(senha).ToString
                ' The row id is kept in Tag as a string. The double-click and delete handlers read
                ' it back from there.
                listViewItem.Tag = idd


                listViewItem.EnsureVisible()
                Lista.Items.Add(listViewItem)
                ' This resize runs once for every row added. The resize to header size after the
                ' loop is the last one applied.
                Lista.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
            End While

            Lista.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
            Lista.Refresh()

            ' This closes on the success path. The Finally block closes both objects again, which
            ' is harmless because closing an already closed OleDb reader or connection does
            ' nothing.
            objDataReader.Close()
            objConnection.Close()

        Catch ex As Exception
            ' The error is logged, then a popup is shown with its title taken from the language
            ' file (section "geral", key "10007") and the exception message in its body.
            Logerrors(ex)
            PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _
                         _OcorreuErro + vbNewLine + ex.Message, "erro64x64")
        Finally
            If objDataReader IsNot Nothing Then objDataReader.Close()
            If objConnection IsNot Nothing Then objConnection.Close()
        End Try
    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        Try
            If ListView1.SelectedItems.Count = 0 Then
                Return
            End If
            ' Every value is read from the focused item. The order is 0 tipo, 1 authentication
            ' label, 2 server, 3 port, 4 privilege, 5 database, 6 user, 7 password, matching the
            ' order the fill method adds them.
            Dim idconexao As String = CStr(ListView1.Items.Item(ListView1.FocusedItem.Index).Tag)
            Dim tipobanco As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Text
            Dim autenticacao As String = ListView1.Items.Item(ListView1.FocusedItem.Index).SubItems(1).Text
            Dim servidor As String = ListView1.Items.Item(ListView1.FocusedItem.Index).SubItems(2).Text
            Dim porta As String = ListView1.Items.Item(ListView1.FocusedItem.Index).SubItems(3).Text
            Dim previlegio As String = ListView1.Items.Item(ListView1.FocusedItem.Index).SubItems(4).Text
            Dim bancodados As String = ListView1.Items.Item(ListView1.FocusedItem.Index).SubItems(5).Text
            Dim usuario As String = ListView1.Items.Item(ListView1.FocusedItem.Index).SubItems(6).Text
            Dim senha As String = ListView1.Items.Item(ListView1.FocusedItem.Index).SubItems(7).Text

            ''Popular botões
            BtnConectar.Text = "Conectar com > " & tipobanco & " - " & servidor
            BtnConectar.Enabled = True
            ' The focused row index is kept in the button's Tag so that whoever handles the result
            ' can find the chosen row.
            BtnConectar.Tag = ListView1.FocusedItem.Index

            ''Form Registro
            Dim modal As New FrmAutenticacaoRegistro
            With modal
                ' The text "alterar" and the record id are passed through the dialog's labels,
                ' along with the row's values.
                .LblAcao.Text = "alterar"
                .LblCodigoConexao.Text = idconexao

                .TxtTipoBanco.Text = tipobanco
                .TxtAutenticacao.Text = autenticacao
                .TxtServidor.Text = servidor
                .TxtBancoDados.Text = bancodados
                ' An empty port makes CDec throw, and the Catch then reports the error without
                ' opening the form.
                .TxtPorta.Value = CDec(porta)
                .TxtPrevilegio.Text = previlegio
                ' User and password are shown in the list exactly as stored and are decrypted only
                ' when copied into the dialog.
                .TxtUsuario.Text = Encriptacao.DecryptData(usuario)
                .TxtSenha.Text = Encriptacao.DecryptData(senha)
            End With

            ' The reload is only scheduled here. Timer1 runs PopularConexaoListViewServidor on its
            ' next tick.
            If modal.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Threading.Thread.Sleep(10)
                Timer1.Enabled = True
            End If
        Catch ex As Exception
            Logerrors(ex)
            PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _
                         _OcorreuErro + vbNewLine + ex.Message, "erro64x64")
        End Try
    End Sub

    Private Sub ListView1_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged
        Try
            ' ItemSelectionChanged also fires when items are deselected, so the connect button is
            ' disabled whenever nothing is selected.
            If ListView1.SelectedItems.Count = 0 Then
                BtnConectar.Enabled = False
                Return
            End If
            ' Errors in this handler are swallowed by the empty Catch, so a failure only leaves
            ' the button as it was.
            Dim tipobanco As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Text
            Dim servidor As String = ListView1.Items.Item(ListView1.FocusedItem.Index).SubItems(2).Text

            BtnConectar.Text = "Conectar com > " & tipobanco & " - " & servidor
            BtnConectar.Enabled = True
            BtnConectar.Tag = ListView1.FocusedItem.Index
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BtnConectar_Click(sender As Object, e As EventArgs) Handles BtnConectar.Click
        ' FrmAutenticacao reads the chosen row from BtnConectar.Tag once this closes with OK.
        DialogResult = DialogResult.OK
    End Sub

    Private Sub BtnEditar_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub BtnNovo_Click(sender As Object, e As EventArgs) Handles BtnNovo.Click
        ''Form Registro
        Dim modal As New FrmAutenticacaoRegistro
        With modal
            .LblAcao.Text = "novo"
            ' The Integer 0 is converted to the string "0" for the label. Together with the text
            ' "novo", it marks a record that does not exist yet.
            .LblCodigoConexao.Text = 0
            ' Each combo box starts at its first entry, and the port starts at 0.
            .TxtTipoBanco.SelectedIndex = 0

            .TxtAutenticacao.SelectedIndex = 0
            .TxtServidor.Text = ""
            .TxtPorta.Value = 0
            .TxtPrevilegio.SelectedIndex = 0

            .TxtUsuario.Text = ""
            .TxtSenha.Text = ""
        End With

        If modal.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            Threading.Thread.Sleep(10)
            Timer1.Enabled = True
        End If
    End Sub

    Private Sub BtnAtualizar_Click(sender As Object, e As EventArgs) Handles BtnAtualizar.Click
        PopularConexaoListViewServidor(ListView1)
    End Sub

    Private Sub BtnExcluir_Click(sender As Object, e As EventArgs) Handles BtnExcluir.Click
        Try
            If ListView1.SelectedItems.Count = 0 Then
                Return
            End If
            ' The id comes from the focused row's Tag, where the fill method stored it as a
            ' string. It is converted to Integer for the delete call.
            Dim idconexao As String = CStr(ListView1.Items.Item(ListView1.FocusedItem.Index).Tag)

            If MsgBox("Tem certeza que deseja excluir esta conexão?", MsgBoxStyle.YesNo + MsgBoxStyle.Question,
                      "Atenção") = MsgBoxResult.Yes Then
                ' The list is reloaded only when ExcluirConexaoSQL returns True. Otherwise, and on
                ' any exception, nothing visible happens.
                If ExcluirConexaoSQL(CInt(idconexao)) = True Then
                    Threading.Thread.Sleep(10)
                    Timer1.Enabled = True
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer disables itself before reloading, so each time it is enabled it causes exactly
        ' one refresh.
        Timer1.Enabled = False
        PopularConexaoListViewServidor(ListView1)
    End Sub
End Class
