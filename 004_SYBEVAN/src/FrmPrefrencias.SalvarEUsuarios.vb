' Holds the preference form's save logic, its user-account list and its cloud-account linking. On
' save, checkbox states become "0"/"1" strings and go with the folder, language and format fields
' into bancodedados.SalvarConfiguracoes. INI writes and an optional restart follow. User create,
' edit, delete and block actions go through FrmUsuario or bancodedados.SalvarUsuario, then reload
' the list with Usuarios.ListarUsuarios. The Mega and Google buttons keep their linked or unlinked
' state in their Tag. That Tag value is also the "preferencias" translation key for the button's
' caption. The letter-format code lives in LblFormato.Text, where the radio buttons, the example
' label and the save routine all read it.
Option Compare Text

Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Xml
Imports ListViewPrinter
Imports System.Net.Mail
Imports CG.Web.MegaApiClient
Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Drive.v3
Imports Google.Apis.Drive.v3.Data
Imports Google.Apis.Util.Store
Imports MimeTypeMap

Partial Public Class FrmPrefrencias
    Inherits Form

    Private Sub BtnSalvar_Click(sender As Object, e As EventArgs) Handles BtnSalvar.Click
        ' Nothing is read or written unless the user confirms the first prompt; cancelling leaves
        ' every setting untouched.
        If Funcoes.TelaMensagem(Me, Idiomas._Salvar, Idiomas._DesejaSalvar, True, True, "", My.Resources.ajuda64x64, 314, 133, "finalizar") = Windows.Forms.DialogResult.OK Then

            ' Folders are stored as picked. Option Compare Text makes string comparisons in this
            ' file case-insensitive.
            Dim copia = txtDestinoCopia.Text
            ' Each folder is taken as typed, with no trimming, unlike the export folder used by
            ' BtnExportarDados_Click.
            Dim exportFolder = txtDestinoExportar.Text
            Dim imgFolder = txtDestinoImagem.Text
            ' Each checkbox becomes the string "1" when checked and "0" otherwise, the form
            ' SalvarConfiguracoes receives them in.
            Dim chkCopiaOnline2 As String = IIf(chkCopiaOnline.Checked = False, "0", "1")
            Dim chkFecharGuiaBotaoMeio2 As String = IIf(chkFecharGuiaBotaoMeio.Checked = False, "0", "1")
            Dim chkSair2 As String = IIf(chkSair.Checked = False, "0", "1")
            Dim chkHistorico2 As String = IIf(chkHistorico.Checked = False, "0", "1")
            Dim chkMinimizaLista2 As String = IIf(chkMinimizaLista.Checked = False, "0", "1")
            Dim chkMinimizar2 As String = IIf(chkMinimizar.Checked = False, "0", "1")
            Dim chkMostrarEnderecoTitulo2 As String = IIf(chkMostrarEnderecoTitulo.Checked = False, "0", "1")
            Dim chkMostrarLocalizacaoTitulo2 As String = IIf(chkMostrarLocalizacaoTitulo.Checked = False, "0", "1")
            Dim chkMostrarNovidades2 As String = IIf(chkMostrarNovidades.Checked = False, "0", "1")
            Dim chkEntrarLogin2 As String = IIf(chkEntrarLogin.Checked = False, "0", "1")
            Dim chkAtualizarJanelasAtivas2 As String = IIf(ChkAtualizarJanelasAtivas.Checked = False, "0", "1")
            Dim chkExecutaConsultaSQL2 As String = IIf(ChkExecutaConsultaSQL.Checked = False, "0", "1")
            Dim chkMostrarPlayer2 As String = IIf(ChkMostrarPlayer.Checked = False, "0", "1")
            Dim chkMostrarProgramas2 As String = IIf(ChkMostrarProgramas.Checked = False, "0", "1")
            Dim chkMostrarAtalhos2 As String = IIf(ChkMostrarAtalhos.Checked = False, "0", "1")
            Dim chkMostrarIdioma2 As String = IIf(ChkMostrarIdioma.Checked = False, "0", "1")
            ' The language file path and abbreviation come from labels filled elsewhere, while the
            ' display name is the combo text.
            Dim ArquivoIdioma2 = lblArquivoIdioma.Text
            Dim SiglaIdioma2 = lblSigla.Text
            Dim Idioma2 = cbmIdioma.Text
            Dim chkOnline2 As String = IIf(chkOnline.Checked = False, "0", "1")
            ' The Telnet server is stored lowercased, so "Host.Local" is saved as "host.local".
            Dim ServidorTelnet2 = txtTelnet.Text.ToLower

            'banco de dados
            bancodedados.FormatoLetra = LblFormato.Text
            'banco de dados

            'idioma
            Idiomas._IdiomaPadrao = lblArquivoIdioma.Text
            'idioma

            lblSalvando.Visible = True

            ' Arguments are positional and must match the parameter order of SalvarConfiguracoes.
            ' The letter format and language file were already assigned in memory above, so they
            ' stay changed even if this call returns False.
            If bancodedados.SalvarConfiguracoes(copia, exportFolder, imgFolder, chkCopiaOnline2, chkFecharGuiaBotaoMeio2, chkSair2, chkHistorico2,
                                                chkMinimizaLista2, chkMinimizar2, chkMostrarEnderecoTitulo2, chkMostrarLocalizacaoTitulo2,
                                                chkMostrarNovidades2, ArquivoIdioma2, SiglaIdioma2, Idioma2, chkOnline2, ServidorTelnet2, chkEntrarLogin2,
                                                bancodedados.FormatoLetra, 1, "L", chkAtualizarJanelasAtivas2, chkExecutaConsultaSQL2,
                                                chkMostrarPlayer2, chkMostrarAtalhos2, chkMostrarProgramas2, chkMostrarIdioma2, "0", "0", "", "", "0", "0") = True Then

                ' Finalizar is updated only after a successful save, with the same "0"/"1" string
                ' that was just stored.
                bancodedados.Finalizar = chkSair2

                'Grava as configurações para o banco de dados remoto em arquivo
                modINI.WriteIni(bancodedados.ArquivoBancoDadosRemoto, "Configuracoes", "BancoDadosRemoto", txtBancoDados.Text.Trim)

                ' Choosing OK on this second prompt restarts the program; any other answer keeps
                ' it running and finishes the remaining steps below.
                If Funcoes.TelaMensagem(Me, Idiomas._Sucesso, Idiomas._ConfiguracoesSalvasSucesso + vbNewLine + vbNewLine +
                                        Idiomas._ReinicieParaTerEfeitos + vbNewLine + vbNewLine +
                                        Idiomas._DesejaSair, True, True, "", My.Resources.ajuda64x64, 314, 180, "finalizar") = Windows.Forms.DialogResult.OK Then
                    ' The tray icon is disposed before the new instance starts, so the exiting
                    ' process does not leave a stale icon behind.
                    FrmTelaInicial.NotifyIcon1.Dispose()
                    Process.Start(Application.ExecutablePath)
                    Application.Exit()
                Else
                    ' The stored date falls back to today's short date when missing, and CDate
                    ' parses it with the current culture.
                    Dim dt As DateTime = CDate(modINI.ReadIni(Licensas.ArquivoINI, "Novidades", "DateTime", Now.ToShortDateString))
                    Dim r As String = modINI.ReadIni(Licensas.ArquivoINI, "Novidades", "Run", "N")

                    ' The news entry is rewritten only when the news option was saved on, Run is
                    ' still "N" and the stored date equals today; then it is stamped with today
                    ' and Run becomes "Y".
                    If chkMostrarNovidades2 = True And r = "N" And CDate(Now.ToShortDateString) = (dt) Then
                        modINI.WriteIni(Licensas.ArquivoINI, "Novidades", "DateTime", Now.ToShortDateString)
                        modINI.WriteIni(Licensas.ArquivoINI, "Novidades", "Run", "Y")
                    End If

                    ' The .sql association is created only while the box is checked; unchecking
                    ' does not remove an existing association here.
                    If ChkAssociar.Checked Then
                        associar.CreateFileAssociation(".sql", "SYBEVANSql", Application.ProductName, Application.StartupPath & "\sybevan.exe")
                    End If

                    ' The checkbox state is recorded in the INI file whether or not the
                    ' association was created.
                    modINI.WriteIni(Licensas.ArquivoINI, "SQL", "AssociarSQL", ChkAssociar.Checked)
                    DialogResult = Windows.Forms.DialogResult.OK
                    Close()

                    lblSalvando.Visible = False
                End If

            Else
                lblSalvando.Visible = False
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro, "erro64x64")
            End If

        End If

    End Sub

    ''' <summary>
    ''' Fills the language combo from every .xml file in the "idiomas" folder next to the
    ''' executable. Each entry shows the file's "idioma/title" value and keeps the file's full path.
    ''' Two built-in names with empty paths are added only when that folder holds no .xml file.
    ''' DirectoryInfo.GetFiles throws if the folder itself is missing.
    ''' </summary>
    Public Sub PopularIdiomasCombo()
        Dim xml = ""
        Dim folderIdiomas = Path.Combine(Application.StartupPath, "idiomas")
        Dim di As New IO.DirectoryInfo(folderIdiomas)
        Dim aryFi As IO.FileInfo() = di.GetFiles("*.xml")
        cbmIdioma.Items.Clear()

        For Each m In aryFi
            Dim idioma = TraduzirXML.LerArquivoXML(m.FullName, "idioma", "title")
            ' The full path kept with the entry is what later identifies the language file, not
            ' the display text.
            cbmIdioma.Items.Add(New ComboTagLista(idioma, m.FullName, Nothing))
        Next

        If cbmIdioma.Items.Count = 0 Then
            cbmIdioma.Items.Add(New ComboTagLista("Portugues Brasil", "", Nothing))
            cbmIdioma.Items.Add(New ComboTagLista("English", "", Nothing))
        End If

        Dim f As String()
        ' Every .png in the same folder is loaded into ListaImagemFlags, so a file such as
        ' "pt.png" becomes the key "pt.png".
        f = Directory.GetFiles(folderIdiomas, "*.png")

        ' Flag images are keyed by file name including the extension. Each is copied, so the
        ' file is not kept open.
        For Each arquivo In f
            Using img As Image = Image.FromFile(arquivo)
                ListaImagemFlags.Images.Add(Path.GetFileName(arquivo), New Bitmap(img))
            End Using
        Next

    End Sub

    Private Sub LblEditor_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblEditor.LinkClicked
        FrmEditorIdiomaXml.ShowDialog()
    End Sub

    Private Sub BtnArquivoBanco_Click(sender As Object, e As EventArgs) Handles btnArquivoBanco.Click
        If OFDBanco.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The chosen path is lowercased before both the check and storage, so txtBancoDados
            ' always holds a lowercase path.
            Dim banco = OFDBanco.FileName.ToLower

            ' The check is a substring match on the whole lowercased path, so any path containing
            ' "banco.sybevan" is accepted.
            If banco.ToLower.Contains("banco.sybevan") Then
                txtBancoDados.Text = banco
            Else
                ' On a rejected file the text box keeps its previous value and only gets focus
                ' back.
                Popup.PopupShow(Idiomas._OcorreuErro, Idiomas._ErradoBancoDados, "erro64x64")
                txtBancoDados.Focus()
            End If
        End If

    End Sub

    Private Sub BtnLimpar_Click(sender As Object, e As EventArgs) Handles btnLimpar.Click
        txtBancoDados.Text = ""
    End Sub

    Private Sub LabelLinkRegistro_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LabelLinkRegistro.LinkClicked
        Funcoes.NavigateWebURL(bancodedados.LinkParaRegistro, "default")
    End Sub

    ''' <summary>
    ''' Opens a blank user form in "novo" mode with code 0 and password definition forced on and
    ''' locked. The list is reloaded however the dialog closes.
    ''' </summary>
    Private Sub BtnNovo_Click(sender As Object, e As EventArgs) Handles btnNovo.Click
        Dim f As New FrmUsuario
        With f
            .btnSalvar.Enabled = False
            .lblAcao.Text = "novo"
            .lblCodigo.Text = 0
            .chkDefineSenha.Checked = True
            .chkDefineSenha.Enabled = False
            .ShowDialog()
        End With
        Usuarios.ListarUsuarios(Me, ListView1)
    End Sub

    Private Sub BtnAlterar_Click(sender As Object, e As EventArgs) Handles btnAlterar.Click
        Try
            Dim codigo As Integer = 0
            ' With no focused row, FocusedItem is Nothing, and the empty Catch below makes the
            ' click do nothing; a non-numeric first column is swallowed the same way.
            Dim index As Integer = ListView1.FocusedItem.Index

            ' The first column of each row holds the numeric user code passed to FrmUsuario.
            codigo = ListView1.Items(index).Text

            Dim f As New FrmUsuario
            With f
                .btnSalvar.Enabled = False
                .lblAcao.Text = "alterar"
                .lblCodigo.Text = codigo
                .chkDefineSenha.Enabled = True
                ' Edit mode enables FrmUsuario's Timer1, while new mode does not.
                .Timer1.Enabled = True
            End With
            ' Unlike BtnNovo, the list is reloaded only when the edit dialog returns OK.
            If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                Usuarios.ListarUsuarios(Me, ListView1)
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub BtnExcluir_Click(sender As Object, e As EventArgs) Handles btnExcluir.Click
        Dim usuario = ""
        Dim codigo As Integer = 0
        ' Column 0 is the user code and column 1 the user name shown in the confirmation.
        Dim index = ListView1.FocusedItem.Index

        codigo = CInt(ListView1.Items(index).Text)
        usuario = CStr(ListView1.Items(index).SubItems(1).Text)

        If Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._DesejaExcluir + " " + usuario + "?", True, True, "", My.Resources.ajuda, 314, 133, "finalizar") = Windows.Forms.DialogResult.OK Then

            lblSalvando.Visible = True

            Try
                ' Only the action "excluir" and the code matter for deletion; every text argument
                ' is empty.
                If bancodedados.SalvarUsuario("", "", "", "", "", "", "", "", "excluir", codigo, "", "", "") Then
                    Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._Sucesso, "confirmar64x64")
                    Usuarios.ListarUsuarios(Me, ListView1)
                End If

            Catch ex As Exception
                ' On failure the error is logged and shown, and the list is not reloaded.
                ErrorLogs.Logerrors(ex)
                lblSalvando.Visible = False

                Popup.PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
            End Try

            lblSalvando.Visible = False
        End If

    End Sub

    Private Sub BtnBloquear_Click(sender As Object, e As EventArgs) Handles btnBloquear.Click
        Dim usuario = ""
        Dim bloqueado = ""
        Dim codigo As Integer = 0
        Dim index = ListView1.FocusedItem.Index

        codigo = CInt(ListView1.Items(index).Text)
        usuario = CStr(ListView1.Items(index).SubItems(1).Text)
        ' Column 4 holds the block flag "S" or "N".
        bloqueado = CStr(ListView1.Items(index).SubItems(4).Text)

        ' The flag is inverted before saving: "S" becomes "N", and "N" or any other value becomes
        ' "S".
        bloqueado = IIf(bloqueado = "S", "N", "S")

        If Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._DesejaBloquearLiberar + " " + usuario + "?", True, True, "", My.Resources.ajuda, 314, 133, "finalizar") = Windows.Forms.DialogResult.OK Then
            lblSalvando.Visible = True

            Try
                ' The new flag goes in the eighth argument with action "bloquear"; the row's code
                ' selects the user.
                If bancodedados.SalvarUsuario("", "", "", "", "", "", "", bloqueado, "bloquear", codigo, "", "", "") Then
                    Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._Sucesso, "confirmar64x64")
                    Usuarios.ListarUsuarios(Me, ListView1)
                End If

            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                lblSalvando.Visible = False

                Popup.PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
            End Try

            lblSalvando.Visible = False

        End If

    End Sub

    ''' <summary>
    ''' Clicking a new column sorts it ascending; clicking the same column again flips between
    ''' ascending and descending. sortColumn keeps the last column between clicks.
    ''' </summary>
    Private Sub ListView1_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListView1.ColumnClick
        If (e.Column <> sortColumn) Then
            sortColumn = e.Column
            ListView1.Sorting = SortOrder.Ascending
        Else

            If (ListView1.Sorting = SortOrder.Ascending) Then
                ListView1.Sorting = SortOrder.Descending
            Else
                ListView1.Sorting = SortOrder.Ascending
            End If
        End If

        ListView1.Sort()
        ' Assigning a new comparer makes the ListView sort again, now by the clicked column in the
        ' chosen order.
        ListView1.ListViewItemSorter = New ListViewItemComparer(e.Column, ListView1.Sorting)
    End Sub

    Private Sub ListView1_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged
        ' The "Administrador" row cannot be blocked or deleted, so both buttons are disabled while
        ' it is focused.
        If (ListView1.Items(ListView1.FocusedItem.Index).SubItems(1).Text = "Administrador") Then
            btnBloquear.Enabled = False
            btnExcluir.Enabled = False
        Else
            btnBloquear.Enabled = True
            btnExcluir.Enabled = True
        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Disabling first makes the timer fire once and fill the list a single time.
        Timer1.Enabled = False

        Usuarios.ListarUsuarios(Me, ListView1)

        ' With an empty list, edit, delete and block are all disabled because each handler reads
        ' the focused row.
        If (ListView1.Items.Count = 0) Then
            btnAlterar.Enabled = False
            btnExcluir.Enabled = False
            btnBloquear.Enabled = False
        Else
            btnAlterar.Enabled = True
            btnExcluir.Enabled = True
            btnBloquear.Enabled = True
        End If

    End Sub

    Private Sub FrmPrefrencias_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Funcoes.Enter_Para_Tab(e)
    End Sub

    Private Sub MetroTabControl2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MetroTabControl2.SelectedIndexChanged
        ' Only tabs with a Tag are cloud tabs; the Tag text is their title, and other tabs are
        ' ignored.
        If IsNothing(MetroTabControl2.TabPages(MetroTabControl2.SelectedIndex).Tag) = True Then Return
        Dim titulo As String = MetroTabControl2.TabPages(MetroTabControl2.SelectedIndex).Tag

        LblTituloNuvem.Text = titulo

        ' The tab's title is kept in LblTituloNuvem, and the save handlers below pass it to
        ' SalvarNuvem to name the cloud entry.
        VerificaCloudSettings(titulo)
    End Sub

    Private Sub BtnSalvarSYBEVAN_Click(sender As Object, e As EventArgs) Handles BtnSalvarSYBEVAN.Click
        ' Password and key are trimmed and encrypted before saving; the user name is saved as
        ' typed, trimmed.
        If bancodedados.SalvarNuvem(Me, LblTituloNuvem.Text, TxtCloudSYBEVANUsuario.Text.Trim, Encriptacao.EncryptData(TxtCloudSYBEVANSenha.Text.Trim), Encriptacao.EncryptData(TxtCloudSYBEVANChave.Text.Trim), "alterar", 2, "") Then
            MsgBox(Idiomas._Sucesso, MsgBoxStyle.Question, Idiomas._Sucesso)
        Else
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007") + " - GRC Drive", TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10009"), "erro64x64")
        End If

    End Sub

    Private Sub BtnSalvarMega_Click(sender As Object, e As EventArgs) Handles BtnSalvarMega.Click
        ' Tag 10063 means no Mega account is linked, so the click validates and saves. Any other
        ' Tag (10061 after linking) clears the stored account instead.
        If BtnSalvarMega.Tag = 10063 Then
            ' The credentials are saved only after a live login in GetMegaInformacao succeeds,
            ' which also fills the recovery key saved here.
            If GetMegaInformacao() = True Then
                If bancodedados.SalvarNuvem(Me, LblTituloNuvem.Text, TxtCloudMegaUsuario.Text.Trim, Encriptacao.EncryptData(TxtCloudMegaSenha.Text.Trim), "", "alterar", 5, TxtMegaRecoveryKey.Text.Trim) Then
                    MsgBox(Idiomas._Sucesso, MsgBoxStyle.Question, Idiomas._Sucesso)
                    ' After linking, the Tag switches to the clear state and the credential boxes
                    ' become read-only until the account is cleared.
                    BtnSalvarMega.Tag = 10061
                    BtnMegaInfo.Enabled = True
                    TxtCloudMegaUsuario.ReadOnly = True
                    TxtCloudMegaSenha.ReadOnly = True
                Else
                    Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007") + " - Mega Upload", TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10009"), "erro64x64")
                End If
            End If
        Else
            'limpa
            TxtCloudMegaUsuario.Text = ""
            ' The boxes are emptied first, so the call below stores empty user, password and
            ' recovery key; the empty password is not encrypted.
            TxtCloudMegaSenha.Text = ""
            TxtMegaRecoveryKey.Text = ""

            If bancodedados.SalvarNuvem(Me, LblTituloNuvem.Text, TxtCloudMegaUsuario.Text.Trim, TxtCloudMegaSenha.Text.Trim, "", "alterar", 5, TxtMegaRecoveryKey.Text) Then
                MsgBox(Idiomas._Sucesso, MsgBoxStyle.Question, Idiomas._Sucesso)
                BtnSalvarMega.Tag = 10063
                BtnMegaInfo.Enabled = False
                TxtCloudMegaUsuario.ReadOnly = False
                TxtCloudMegaSenha.ReadOnly = False
            Else
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007") + " - Mega Upload", TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10009"), "erro64x64")
            End If
        End If
        ' The caption is looked up with whichever Tag the branch left, so a failed save keeps the
        ' old caption.
        BtnSalvarMega.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "preferencias", BtnSalvarMega.Tag)
    End Sub

    Private Sub BtnExportarDados_Click(sender As Object, e As EventArgs) Handles btnExportarDados.Click
        ' The folder is trimmed and must already exist; nothing is created.
        Dim p As String = txtDestinoExportar.Text.Trim

        If Directory.Exists(p) = False Then
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._Pasta + " " + Idiomas._NaoExiste + "!", "erro64x64")
            Exit Sub
        Else
            ' The folder is saved as a setting before the export dialog opens, and the dialog gets
            ' it with browsing disabled.
            bancodedados.SalvarConfiguracoesCampos("PastaExportar", p, 0, 1)

            Dim localExportar As New FrmExportar
            With localExportar
                .txtDestinoExportar.Text = p
                .BtnProcurarPasta.Enabled = False
                .ShowDialog()
            End With
        End If

    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        ' Double-clicking a row runs the same edit path as the Alterar button.
        btnAlterar.PerformClick()
    End Sub

    Private Sub RbNormal_CheckedChanged(sender As Object, e As EventArgs) Handles RbNormal.CheckedChanged
        ' Format codes: normal 0, uppercase 1, lowercase 2, capitalize all 3. Each change fires
        ' LblFormato_TextChanged, and BtnSalvar reads the code from this label.
        LblFormato.Text = 0
    End Sub

    Private Sub RbMin_CheckedChanged(sender As Object, e As EventArgs) Handles RbMin.CheckedChanged
        LblFormato.Text = 2
    End Sub

    Private Sub RbMai_CheckedChanged(sender As Object, e As EventArgs) Handles RbMai.CheckedChanged
        LblFormato.Text = 1
    End Sub

    Private Sub RbCapTudo_CheckedChanged(sender As Object, e As EventArgs) Handles RbCapTudo.CheckedChanged
        LblFormato.Text = 3
    End Sub

    Private Sub LblFormato_TextChanged(sender As Object, e As EventArgs) Handles LblFormato.TextChanged
        ' The sample is reformatted from its current text, so each radio choice is applied to the
        ' result of the previous one.
        LblExemplo.Text = bancodedados.FormatarTexto(LblExemplo.Text, LblFormato.Text)
    End Sub

    Private Sub BtnMegaInfo_Click(sender As Object, e As EventArgs) Handles BtnMegaInfo.Click
        GetMegaInformacao()
    End Sub

    ''' <summary>
    ''' Logs into Mega with the typed credentials and shows the recovery key and quota figures. The
    ''' figures are also copied into My.Settings. Returns True only when every step up to the quota
    ''' display succeeds; any exception is logged and shown, and False is returned.
    ''' </summary>
    Private Function GetMegaInformacao() As Boolean
        Dim retorno As Boolean = False
        Try
            ' The warning appears only when both fields are empty; one filled field is enough to
            ' try a login.
            If TxtCloudMegaUsuario.Text.Trim = "" And TxtCloudMegaSenha.Text.Trim = "" Then
                MsgBox(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10011"), MsgBoxStyle.Critical, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"))
            Else

                Cursor = Cursors.WaitCursor
                UseWaitCursor = True

                'autentica
                Dim firstClient = New MegaApiClient()
                firstClient.Login(TxtCloudMegaUsuario.Text.Trim, TxtCloudMegaSenha.Text.Trim)

                Dim nodes = firstClient.GetNodes()
                ' Single throws unless exactly one root node exists, and the Catch below turns
                ' that into a False result.
                Dim root = nodes.Single(Function(n) n.Type = NodeType.Root)

                'recovery key
                Dim recoveryKey As String = firstClient.GetRecoveryKey()

                'quota
                Dim accountInformation = firstClient.GetAccountInformation()

                Dim MegaTotalQuota As Long = CLng(accountInformation.TotalQuota)
                Dim MegaUsedQuota As Long = CLng(accountInformation.UsedQuota)
                ' Available space is total minus used; for example, a 20 GB total with 5 GB used
                ' gives 15 GB.
                Dim MegaAvailableQuota As Long = CLng(accountInformation.TotalQuota - accountInformation.UsedQuota)

                TxtMegaRecoveryKey.Text = recoveryKey

                LblTotalQuota.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10012") & ": " & FuncoesGoogle.FormataSize(MegaTotalQuota)
                LblUsedQuota.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10013") & ": " & FuncoesGoogle.FormataSize(MegaUsedQuota)
                LblAvailableQuota.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10014") & ": " & FuncoesGoogle.FormataSize(MegaAvailableQuota)

                retorno = True

                My.Settings.megaEspacoDisponivel = MegaAvailableQuota
                ' The trash figure is always set to 0, since the account information read here
                ' gives no trash size.
                My.Settings.megaEspacoLixeira = 0
                My.Settings.megaEspacoTotal = MegaTotalQuota
                My.Settings.megaEspacoUsado = MegaUsedQuota

                firstClient.Logout()
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            retorno = False
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro + vbNewLine + ex.Message, "erro64x64")
        Finally
            Cursor = Cursors.Default
            UseWaitCursor = False
        End Try

        Return retorno
    End Function

    ''' <summary>
    ''' Tag "10054" is the inactive state and "10061" the active one; the Tag also picks the caption
    ''' at the end. Activation runs only when no credential file exists; an existing file leaves the
    ''' Tag at "10054" with the Google box disabled.
    ''' </summary>
    Private Sub BtnGoogleAtivar_Click(sender As Object, e As EventArgs) Handles BtnGoogleAtivar.Click
        Try
            If BtnGoogleAtivar.Tag = "10054" Then
                Dim ativou As Boolean = False
                If IO.File.Exists(FuncoesGoogle.ArquivoCredencial) = False Then
                    ativou = FuncoesGoogle.AtivarGoogle
                Else
                    BtnGoogleAtivar.Tag = "10054"
                    GroupBoxGoogleDrive.Enabled = False
                End If

                If ativou = True Then
                    BuscaDadosGoogle()
                    BtnGoogleAtivar.Tag = "10061"
                    GroupBoxGoogleDrive.Enabled = True
                End If
            Else
                If BtnGoogleAtivar.Tag = "10061" Then
                    'mudar para ativar
                    My.Settings.gNome = ""
                    My.Settings.gFoto = ""
                    My.Settings.gEmail = ""
                    My.Settings.Save()

                    'reseta os dados
                    Foto.Image = Nothing

                    'apaga o arquivo credencia
                    IO.File.Delete(FuncoesGoogle.ArquivoCredencial)
                    GroupBoxGoogleDrive.Enabled = False
                    BtnGoogleAtivar.Tag = "10054"
                    ' BuscaDadosGoogle runs after the credential file is gone, so the form
                    ' refreshes from the emptied state.
                    BuscaDadosGoogle()
                End If
            End If

            BtnGoogleAtivar.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "preferencias", BtnGoogleAtivar.Tag)

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & " " & ex.Message, "erro64x64")
        End Try

    End Sub

    Private Sub BtnGoogleVerificar_Click(sender As Object, e As EventArgs) Handles BtnGoogleVerificar.Click
        Try
            'verificar configurações google drive
            If FuncoesGoogle.AtivarGoogle Then
                BuscaDadosGoogle()
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & " " & ex.Message, "erro64x64")
        End Try
    End Sub

End Class
