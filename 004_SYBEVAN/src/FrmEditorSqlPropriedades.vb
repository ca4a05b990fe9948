' Shows and saves the SQL editor preferences, with some settings kept in the INI file and others
' in the database configuration. Load fills the checkboxes from both sources. Save runs only after
' the user confirms, writes every box back to where it came from, and then closes the form with an
' OK result.
Option Compare Text

Public Class FrmEditorSqlPropriedades
    Private Sub FrmEditorSqlPropriedades_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TraduzirXML.TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "preferencias", Me)
        Dim AssociarSqL As Boolean = modINI.ReadIni(Licensas.ArquivoINI, "SQL", "AssociarSQL", False)
        ChkAssociar.Checked = AssociarSqL

        ' Called before the two database-backed settings are read; only a value of "1" checks each
        ' box, and any other value leaves it unchecked.
        bancodedados.ConsultarConfiguracoes()
        ChkExecutaConsultaSQL.Checked = IIf(bancodedados.ExecutaConsultaSQL = "1", True, False)
        chkFecharGuiaBotaoMeio.Checked = IIf(bancodedados.FecharGuiaBotaoMeioSQL = "1", True, False)
        ChkStringMemo.Checked = modINI.ReadIni(Licensas.ArquivoINI, "SQL", "StringMemo", True)
        ChkAbrirBancoAbertura.Checked = modINI.ReadIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "AbrirBancoDados", False)
    End Sub

    Private Sub BtnSalvar_Click(sender As Object, e As EventArgs) Handles BtnSalvar.Click
        'salva as opções e fecha a janela
        If Funcoes.TelaMensagem(Me, Idiomas._Salvar, Idiomas._DesejaSalvar, True, True, "", My.Resources.ajuda64x64, 314, 133, "finalizar") = Windows.Forms.DialogResult.OK Then
            'fecha a guia com o botão meio
            Dim FecharGuia As String = IIf(chkFecharGuiaBotaoMeio.Checked = False, "0", "1")
            Dim ExecQuerySelect As String = IIf(ChkExecutaConsultaSQL.Checked = False, "0", "1")
            ' A failed save shows an error popup naming the field, and the remaining settings are
            ' still saved.
            If bancodedados.SalvarConfiguracoesCampos("FecharGuiaBotaoMeioSQL", FecharGuia, 0, 1) = False Then Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & ":->[FecharGuiaBotaoMeioSQL]", "erro64x64")
            If bancodedados.SalvarConfiguracoesCampos("ExecutaConsultaSQL", ExecQuerySelect, 0, 1) = False Then Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & ":->[ExecutaConsultaSQL]", "erro64x64")

            modINI.WriteIni(Licensas.ArquivoINI, "Conexao Banco de Dados", "AbrirBancoDados", ChkAbrirBancoAbertura.Checked)
            'associando o arquivo
            If ChkAssociar.Checked = True Then
                ' The association is only created when the box is checked; clearing the box just
                ' stores False in the INI file on the next line.
                associar.CreateFileAssociation(".sql", "SYBEVANSql", Application.ProductName, Application.StartupPath + "\sybevan.exe")
            End If

            modINI.WriteIni(Licensas.ArquivoINI, "SQL", "AssociarSQL", ChkAssociar.Checked)
            modINI.WriteIni(Licensas.ArquivoINI, "SQL", "StringMemo", ChkStringMemo.Checked)
            ' This code is reached only after a confirmed save; declining the prompt leaves the
            ' form open with nothing written.
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub
End Class
