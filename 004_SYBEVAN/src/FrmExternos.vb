' Keeps a list of external programs in the programas table and lets the user create, edit and
' delete entries, each with a title, an executable path and parameters. On load the form
' translates its texts and fills ListView2 with the programs. Clicking an entry loads it into the
' text boxes and sets lblAcao to "alterar"; BtnNovo resets lblAcao to "novo" and lblCodigo to "0".
' Those two labels are the state that tells bancodedados.SalvarProgramas which operation to run
' and on which record. ListView1 lists rows from the equipamentos table grouped by group name, and
' clicking one copies its address into the parameters box. Option Compare Text makes every string
' comparison here case-insensitive.
Option Compare Text

Public Class FrmExternos
    ''' <summary>
    ''' Cursor position inside Panel2, in Panel2's own coordinates, captured on mouse down.
    ''' </summary>
    Dim storedx As Integer
    Dim storedy As Integer

    Private Sub Panel2_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown
        'obtem a posição X e Y
        storedx = e.X
        storedy = e.Y
    End Sub

    Private Sub Panel2_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseMove

    End Sub

    ''' <summary>
    ''' Texts are translated before the list is loaded, so the ListView headers are already in the
    ''' default language when rows appear.
    ''' </summary>
    Private Sub FrmExternos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'carregar idiomas
        TraduzirXML.TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "plugins", Me)

        TraduzirXML.TraduzirTextosTree(Idiomas._IdiomaPadrao, "plugins", Me, Me.ListView1)
        TraduzirXML.TraduzirTextosTree(Idiomas._IdiomaPadrao, "plugins", Me, Me.ListView2)

        'listar programas
        ListarProgramas()

    End Sub

    Private Sub CheckBox1_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox1.CheckedChanged
        ' The device list can only be picked from while the box is ticked.
        ListView1.Enabled = CheckBox1.Checked

        If CheckBox1.Enabled = True Then
            ListarMeusDispositivos()
        End If
    End Sub

    ''' <summary>
    ''' Puts the form in insert mode: "novo" with code 0 is what the save handler passes on. Save
    ''' and delete also call this through PerformClick to clear the form afterwards.
    ''' </summary>
    Private Sub BtnNovo_Click(sender As Object, e As EventArgs) Handles btnNovo.Click
        txtTitulo.Text = ""
        txtPrograma.Text = ""
        txtParametros.Text = ""
        lblAcao.Text = "novo"
        lblCodigo.Text = "0"
        CheckBox1.Checked = False
        ListView1.Items.Clear()
        txtTitulo.Focus()
    End Sub

    'listar meus dispositivos
    Public Sub ListarMeusDispositivos()
        ' Rows arrive sorted by grupo, so a new ListViewGroup is made only when the group name
        ' differs from the previous row's. For example, rows in groups 1, 1 and 2 produce two
        ' groups, and the first two items share the first group.
        Dim oledbConn As New OleDb.OleDbConnection(bancodedados.CONNECTION_STRING)
        Dim sql As String = ""
        Dim Key As String = ""

        Try
            ListView1.Items.Clear()
            oledbConn.Open()

            ' D_E_L_E_T_='N' keeps only rows not marked as deleted.
            sql = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' ORDER BY grupo ASC,titulo ASC"
            Dim oledbCmd As OleDb.OleDbCommand = New OleDb.OleDbCommand(sql, oledbConn)
            Dim oledbRead As OleDb.OleDbDataReader = oledbCmd.ExecuteReader()
            Dim lvg As New ListViewGroup
            Dim lvi As New ListViewItem
            Dim Grupotemp As String = ""
            While (oledbRead.Read())
                Dim id = oledbRead("id").ToString
                Dim endereco As String = oledbRead("endereco").ToString
                ' The second column shows the titulo column, then " - ", then the localizacao
                ' column, through these two variables.
                Dim localizacao As String = oledbRead("titulo").ToString
                Dim descricao As String = oledbRead("localizacao").ToString
                Dim grupo As Integer = oledbRead("grupo")
                Dim nomeGrupo As String = bancodedados.NomeGrupo(grupo)

                ' The comparison is by group name and is case-insensitive. Two group ids whose
                ' names differ only in case would land in the same group.
                If Grupotemp <> nomeGrupo Then
                    Key = "grupo" & grupo
                    lvg = New ListViewGroup(Key, nomeGrupo)
                    ListView1.Groups.Add(lvg)
                    Grupotemp = nomeGrupo
                End If

                lvi.SubItems.Add(localizacao & " - " & descricao)
                ' The item text is the equipment address, which ListView1_MouseClick later copies
                ' into txtParametros.
                lvi.Text = endereco
                lvi.Group = lvg
                ListView1.Items.Add(lvi)
                ' A ListViewItem can belong to only one list, so each row needs a new instance;
                ' adding the same one again would throw.
                lvi = New ListViewItem
            End While
            oledbRead.Close()

        Catch ex As Exception
            ' Any failure, including a database error, is logged and shown. Finally still closes
            ' the connection.
            Call ErrorLogs.Logerrors(ex)
            Popup.PopupShow(Idiomas._Atencao, ex.Message, "erro64x64")
        Finally
            oledbConn.Close()
        End Try

    End Sub

    'listar programas
    Public Sub ListarProgramas()
        ' Only programs whose file exists on disk are listed; rows with a missing or empty path
        ' are skipped without notice. Sub-items are ordered as title, path, parameters and id, and
        ' ListView2_MouseClick reads the id from index 3.
        Dim oledbConn As New OleDb.OleDbConnection(bancodedados.CONNECTION_STRING)
        Try
            Dim sql As String = ""
            oledbConn.Open()
            sql = "SELECT * FROM programas ORDER BY titulo"

            Dim oledbCmd As OleDb.OleDbCommand = New OleDb.OleDbCommand(sql, oledbConn)
            Dim oledbRead As OleDb.OleDbDataReader = oledbCmd.ExecuteReader()
            Dim i As Integer = 0

            ListView2.Items.Clear()
            While (oledbRead.Read())
                Dim lst As ListViewItem
                Dim icone As Icon
                Dim Key As String
                Dim id As String = oledbRead("id").ToString
                Dim titulo As String = oledbRead("titulo").ToString
                Dim programa As String = oledbRead("programa").ToString
                Dim parametros As String = oledbRead("parametros").ToString

                Dim processExist As Boolean = IO.File.Exists(programa)
                If processExist = True Then
                    ' Icons are cached in ImageList1 under the bare file name. Two programs with
                    ' the same file name in different folders therefore show the icon of whichever
                    ' was added first.
                    Key = System.IO.Path.GetFileName(programa)
                    icone = System.Drawing.Icon.ExtractAssociatedIcon(programa)
                    If Me.ImageList1.Images.ContainsKey(Key) = False Then
                        Me.ImageList1.Images.Add(Key, icone)
                    End If

                    ' The second argument is the image key, which links the row to the cached
                    ' icon.
                    lst = ListView2.Items.Add(titulo, Key)
                    lst.SubItems.Add(programa)
                    lst.SubItems.Add(parametros)
                    lst.SubItems.Add(id)
                End If
            End While

            oledbRead.Close()
            oledbConn.Close()
            txtTitulo.Focus()

        Catch ex As Exception
            Call ErrorLogs.Logerrors(ex)
            Call Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        Finally
            oledbConn.Close()
        End Try

    End Sub

    Private Sub BtnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        ' Nothing is validated or saved unless the user confirms the dialog with OK.
        Dim x As DialogResult = Funcoes.TelaMensagem(Me, Idiomas._Salvar, Idiomas._DesejaSalvar, True, True, "", My.Resources.ajuda64x64, 314, 133, "finalizar")

        If x = Windows.Forms.DialogResult.OK Then
            Dim titulo As String = txtTitulo.Text.Trim
            Dim programa As String = txtPrograma.Text.Trim
            Dim parametros As String = txtParametros.Text.Trim

            ' Title and program path are required; parameters may be empty.
            If titulo.Trim = "" Then
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._CamposObrigatorios, "erro64x64")
                txtTitulo.Focus()
                Exit Sub
            End If
            If programa.Trim = "" Then
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._CamposObrigatorios, "erro64x64")
                txtPrograma.Focus()
                Exit Sub
            End If

            lblSalvando.Visible = True
            Try
                ' The action comes from lblAcao ("novo" or "alterar"), and the record code from
                ' lblCodigo, which is 0 for a new entry. A False result is reported as a
                ' duplicate.
                Dim response As Boolean = bancodedados.SalvarProgramas(Me, titulo, programa, parametros, lblAcao.Text.ToLower, CInt(lblCodigo.Text))
                If response = True Then
                    Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._Sucesso, "confirmar64x64")
                    ListarProgramas()
                    ' Resets the form to insert mode so the next save does not overwrite the
                    ' record just saved.
                    btnNovo.PerformClick()
                Else
                    Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._JaExiste, "erro64x64")
                    lblSalvando.Visible = False
                    txtTitulo.Focus()
                End If
            Catch ex As Exception
                Call ErrorLogs.Logerrors(ex)
                lblSalvando.Visible = False
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
            End Try

            ' Hides the saving label again whatever the outcome.
            lblSalvando.Visible = False
        End If
    End Sub

    Private Sub ListView1_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        ' Copies the clicked device's address (the item text set in ListarMeusDispositivos) into
        ' the parameters box.
        txtParametros.Text = ListView1.Items(ListView1.FocusedItem.Index).Text
    End Sub


    Private Sub ListView2_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListView2.MouseClick
        Try
            ' Index 3 is the id sub-item added last in ListarProgramas.
            Dim id As String = ListView2.Items(ListView2.FocusedItem.Index).SubItems(3).Text
            ' Switches to update mode so a later save changes this record instead of inserting
            ' one.
            lblAcao.Text = "alterar"
            Dim oledbConn As New OleDb.OleDbConnection(bancodedados.CONNECTION_STRING)
            Dim sql As String = ""

            oledbConn.Open()
            ' OleDb binds parameters by position, so the "@id" name below is ignored and the value
            ' fills the single ?.
            sql = "SELECT * FROM programas WHERE id = ?"

            Dim oledbCmd As OleDb.OleDbCommand = New OleDb.OleDbCommand(sql, oledbConn)
            oledbCmd.Parameters.AddWithValue("@id", CInt(id))
            Dim oledbRead As OleDb.OleDbDataReader = oledbCmd.ExecuteReader()

            While (oledbRead.Read())
                lblCodigo.Text = oledbRead("id").ToString
                txtTitulo.Text = oledbRead("titulo").ToString
                txtPrograma.Text = oledbRead("programa").ToString
                txtParametros.Text = oledbRead("parametros").ToString
            End While

            oledbRead.Close()
            oledbConn.Close()

        Catch ex As Exception
            Call ErrorLogs.Logerrors(ex)
            Call Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try

    End Sub

    Private Sub BtnExcluir_Click(sender As Object, e As EventArgs) Handles btnExcluir.Click
        ' Deletion runs only if the user confirms with OK.
        Dim x As DialogResult = Funcoes.TelaMensagem(Me, Idiomas._Excluir, Idiomas._DesejaExcluir, True, True, "", My.Resources.ajuda64x64, 314, 133, "finalizar")

        If x = Windows.Forms.DialogResult.OK Then
            lblSalvando.Visible = True
            Try
                ' Only the action and code matter here: the record deleted is whatever code
                ' lblCodigo holds, set by the last ListView2 click or reset to 0 by BtnNovo.
                Dim response As Boolean = bancodedados.SalvarProgramas(Me, "", "", "", "excluir", CInt(lblCodigo.Text))

                If response = True Then
                    Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._Sucesso, "confirmar64x64")
                    ListarProgramas()
                    btnNovo.PerformClick()
                Else
                    Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro, "erro64x64")
                    lblSalvando.Visible = False
                    txtTitulo.Focus()
                End If
            Catch ex As Exception
                Call ErrorLogs.Logerrors(ex)
                lblSalvando.Visible = False
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
                Call Funcoes.TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._OcorreuErro & vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
            End Try

            lblSalvando.Visible = False
        End If

    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        If OFD.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The chosen path is stored in lowercase.
            txtPrograma.Text = OFD.FileName.ToLower
        End If

    End Sub

    Private Sub FrmExternos_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Funcoes.Enter_Para_Tab(e)
    End Sub

    Private Sub FrmExternos_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Every close reports OK, so a caller using ShowDialog cannot tell how the form was
        ' closed.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

End Class
