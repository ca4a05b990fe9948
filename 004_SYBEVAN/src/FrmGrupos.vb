' Provides a dialog that creates, edits or deletes one group record, with the mode read from
' lblAcao: "novo", "excluir", or any other value for editing. On load it translates its captions,
' and Timer1 later fills the name by the id in lblCodigo and sets whether ChkRoot can be used.
' Saving and deleting both ask for confirmation and then go through SalvarGrupos; on success the
' form sets DialogResult to OK and closes. Every close refreshes the device list on
' FrmTelaInicial. Option Compare Text makes the lblAcao comparisons ignore case.
Option Compare Text

Imports System.Data.OleDb

Public Class FrmGrupos

    ''' <summary>
    ''' Sets the caption, the saving label, the deletion warning and both tooltips from translation
    ''' keys in the "grupo" and "geral" sections, for the language in _IdiomaPadrao.
    ''' </summary>
    Public Sub TraduzirFormulario()

        Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "grupo", "10001")

        lblSalvando.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "grupo", "10003")

        LblAvisoExclusao.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10010")

        ToolTip1.SetToolTip(btnSalvar, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "grupo", "T1001"))
        ToolTip1.SetToolTip(btnExcluir, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "grupo", "T1002"))
    End Sub

    ''' <summary>
    ''' Pointer position inside Panel2 at mouse down, used as the grab offset while dragging the
    ''' form.
    ''' </summary>
    Dim storedx As Integer, storedy As Integer

    Private Sub FrmGrupos_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TraduzirFormulario()
        TraduzirXML.TraduzirTextosFormulario(_IdiomaPadrao, "grupo", Me)
    End Sub

    Private Sub Panel2_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel2.MouseDown
        storedx = e.X
        storedy = e.Y
    End Sub

    Private Sub Panel2_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel2.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' e.X is relative to Panel2, so subtracting the stored offset gives how far the
            ' pointer moved; for example, grabbed at x=50 and now at 60 moves the form 10 pixels
            ' right.
            Me.Left = e.X - storedx + Me.Left
            Me.Top = e.Y - storedy + Me.Top
        End If
    End Sub

    Private Sub TxtGrupo_TextChanged(sender As Object, e As EventArgs) Handles txtGrupo.TextChanged
        ' A blank name disables both buttons. Otherwise save stays off in "excluir" mode, delete
        ' stays off in "novo" mode, and both are on when editing.
        If txtGrupo.Text.Trim = "" Then
            btnSalvar.Enabled = False
            btnExcluir.Enabled = False
        Else
            btnSalvar.Enabled = IIf(lblAcao.Text = "excluir", False, True)
            btnExcluir.Enabled = IIf(lblAcao.Text = "novo", False, True)
        End If
    End Sub

    Private Sub FrmGrupos_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown

        ' Runs first for every key, before the shortcut checks below.
        funcoes.Enter_Para_Tab(e)

        If e.Control AndAlso e.KeyCode = Keys.S Then
            ' Stops the S from also being typed into the focused control.
            e.SuppressKeyPress = True
            btnSalvar.PerformClick()
        ElseIf e.Control AndAlso e.KeyCode = Keys.Delete Then
            btnExcluir.PerformClick()
        ElseIf e.KeyCode = Keys.Escape Then
            ' Escape asks for confirmation only for a new group whose name is not blank, and
            ' closes only if that dialog returns OK; in any other case Escape does nothing here.
            If lblAcao.Text = "novo" And txtGrupo.Text.Trim <> "" Then
                Idiomas.Traduzir()
                Dim frm As New FrmFinalizar
                frm.btnSim.Text = _Sim
                frm.btnNao.Text = _Nao
                frm.Text = TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007")
                frm.lblMensagem.Text = _CancelaNovoGrupo
                frm.chkMostrar.Visible = False
                Dim rst = frm.ShowDialog(Me)
                frm.Dispose()
                If rst = Windows.Forms.DialogResult.OK Then
                    Me.Close()
                End If
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            btnSalvar.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Turns itself off first, so the load runs once each time the timer is enabled. A non-numeric
    ''' lblCodigo makes CInt throw, which is logged and shown in the Catch.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick

        Dim Conn As New OleDbConnection(bancodedados.CONNECTION_STRING)
        Timer1.Enabled = False

        Try

            Conn.Open()
            Dim sqlBusca As String
            sqlBusca = "SELECT * FROM grupos WHERE id = ?"
            Dim cmdbusca As New OleDbCommand(sqlBusca, Conn)
            cmdbusca.Parameters.AddWithValue("@id", CInt(lblCodigo.Text))
            Dim dr As OleDbDataReader = cmdbusca.ExecuteReader

            Dim count As Integer = 0

            ' If several rows match, the last title wins; if none match, txtGrupo keeps its
            ' current text.
            While (dr.Read)
                txtGrupo.Text = dr("titulo").ToString
            End While

            dr.Close()
            Conn.Close()
            txtGrupo.Focus()

            ChkRoot.Enabled = False
            LblAvisoExclusao.Visible = False

            ' ChkRoot starts disabled and is enabled only when ExisteGrupoPrincipal is true for
            ' this code. Delete mode turns it off again and shows the exclusion warning.
            If ExisteGrupoPrincipal(lblCodigo.Text) Then
                ChkRoot.Enabled = True
            End If

            If lblAcao.Text = "excluir" Then
                ChkRoot.Enabled = False
                LblAvisoExclusao.Visible = True
            End If

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            popup.PopupShow(TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbNewLine & ex.Message, "erro64x64")

        Finally
            Conn.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' After confirmation, deletes through SalvarGrupos with mode "excluir", group code 0 and root
    ''' False. A False result only shows an error icon and text, and lblSalvando is hidden
    ''' afterwards on every path.
    ''' </summary>
    Private Sub BtnExcluir_Click(sender As Object, e As EventArgs) Handles btnExcluir.Click
        Dim rst As DialogResult
        rst = funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _ExcluirGrupo & "?", True, True, "", My.Resources.ajuda, 314, 133, "finalizar")

        If rst = Windows.Forms.DialogResult.OK Then

            PicValidacao.Image = Nothing
            lblSalvando.Visible = True
            Dim NomeGrupo As String = txtGrupo.Text.Trim

            Try

                If SalvarGrupos(Me, txtGrupo.Text, "excluir", lblCodigo.Text, 0, False) Then
                    popup.PopupShow(TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _Sucesso, "confirmar64x64")
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                Else
                    PicValidacao.Image = My.Resources.erro
                    lblErro.Text = "Ocorreu um erro para excluir"
                    txtGrupo.Focus()

                End If
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                lblSalvando.Visible = False
                popup.PopupShow(TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbNewLine & ex.Message, "erro64x64")
            End Try

            lblSalvando.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs on every close, including cancel, so the main list is reloaded with an empty filter.
    ''' </summary>
    Private Sub FrmGrupos_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        FrmTelaInicial.ListaTodosDispositivos("")
    End Sub

    Private Sub BtnSalvar_Click(sender As Object, e As EventArgs) Handles btnSalvar.Click
        SalvarRegistro()
    End Sub

    Private Sub TxtGrupo_KeyDown(sender As Object, e As KeyEventArgs) Handles txtGrupo.KeyDown
        If e.Control AndAlso e.KeyCode = Keys.S Then
            SalvarRegistro()
        End If
    End Sub

    ''' <summary>
    ''' Rejects a blank name, then confirms and passes the lower-cased mode, the record code, the
    ''' parent code from LblCodigoGrupo and the ChkRoot state. A False result is reported as the
    ''' name already being in use.
    ''' </summary>
    Private Sub SalvarRegistro()

        PicValidacao.Image = Nothing

        If txtGrupo.Text.Trim = "" Then
            PicValidacao.Image = My.Resources.erro
            lblErro.Text = _CamposObrigatorios
            txtGrupo.Focus()

        Else
            Dim rst As DialogResult = funcoes.TelaMensagem(Me, _Salvar, _DesejaSalvar, True, True, "", My.Resources.ajuda64x64, 314, 133, "finalizar")

            If rst = Windows.Forms.DialogResult.OK Then
                lblSalvando.Visible = True
                Dim NomeGrupo As String = txtGrupo.Text.Trim

                Try
                    If SalvarGrupos(Me, txtGrupo.Text, lblAcao.Text.ToLower, lblCodigo.Text, LblCodigoGrupo.Text, ChkRoot.Checked) Then

                        popup.PopupShow(TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _Sucesso, "confirmar64x64")

                        ' Blocks the UI thread for one second between the success popup and
                        ' closing.
                        System.Threading.Thread.Sleep(1000)

                        Me.DialogResult = Windows.Forms.DialogResult.OK
                        Me.Close()
                    Else
                        PicValidacao.Image = My.Resources.erro
                        lblErro.Text = _EsteNomeEmUso
                        lblSalvando.Visible = False
                        txtGrupo.Focus()

                    End If
                Catch ex As Exception
                    ErrorLogs.Logerrors(ex)
                    lblSalvando.Visible = False
                    popup.PopupShow(TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _OcorreuErro & vbNewLine & ex.Message, "erro64x64")
                End Try

                lblSalvando.Visible = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving the textbox rewrites the name through FormatarTexto using FormatoLetra, so a later
    ''' save uses the formatted text.
    ''' </summary>
    Private Sub TxtGrupo_LostFocus(sender As Object, e As EventArgs) Handles txtGrupo.LostFocus
        txtGrupo.Text = bancodedados.FormatarTexto(txtGrupo.Text, FormatoLetra)
    End Sub
End Class
