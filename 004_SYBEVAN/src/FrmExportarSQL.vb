' Collects the inputs for an export: an Excel destination path and a text encoding chosen from a
' list of code pages. Load fills the encoding list. The select button fills the path from a save
' dialog. The export button ends the form with OK only once a path is present, and cancel ends it
' with Cancel. Text comparison mode makes string equality checks in this class case-insensitive.
Option Compare Text

Public Class FrmExportarSQL

    Private Sub BtnSelecionar_Click(sender As Object, e As EventArgs) Handles BtnSelecionar.Click

        SalvarDialogo.Title = "Salvar arquivo Excel"
        ' Clearing the name keeps a previously chosen file from being pre-filled when the dialog
        ' opens again.
        SalvarDialogo.FileName = ""
        SalvarDialogo.DefaultExt = "*.xlsx"
        SalvarDialogo.Filter = "Excel|*.xlsx"

        ' The path box changes only when the user confirms. Cancelling the save dialog leaves any
        ' earlier path in place.
        If SalvarDialogo.ShowDialog = Windows.Forms.DialogResult.OK Then
            TxtArquivo.Text = SalvarDialogo.FileName
        End If

    End Sub

    Private Sub FrmExportarSQL_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Both action buttons get the same styling call before the list is filled.
        ThemeBotoes(BtnExportar, False)
        ThemeBotoes(BtnCancelar, False)

        ' Entries appear in the order added. Each pairs a readable label with the Windows code
        ' page identifier of that encoding, passed as text, for example "65001" for UTF-8. No
        ' entry is selected by this method. Load runs once per form instance, so the list is not
        ' duplicated by showing the same instance again.
        TxtTipo.Items.Add(New ComboTagInteger("GB2312 - Chinês Simplificado (GB2312)", "936", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("UTF-16 - Unicode", "1200", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("unicodeFFFE - Unicode (big endian)", "1201", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("Windows-1252 - Europeu Ocidental (Windows)", "1252", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("x-Mac-coreano - Coreano (Mac)", "10003", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("x-Mac-chinesesimp - Chinês Simplificado (Mac)", "10008", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("UTF-32 - Unicode (UTF-32)", "12000", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("UTF-32BE - Unicode (UTF-32 big endian)", "12001", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("US-ASCII - US-ASCII", "20127", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("x-cp20936 - Chinês Simplificado (GB2312-80)", "20936", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("x-cp20949 - Wansung coreano", "20949", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("ISO-8859-1 - Europeu Ocidental (ISO)", "28591", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("ISO-8859-8 - Hebraico (ISO-Visual)", "28598", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("ISO-8859-8-i - Hebraico (ISO-lógico)", "38598", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("ISO-2022-JP - Japonês (JIS)", "50220", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("csISO2022JP - Japonês (JIS-permitir kana de 1 byte)", "50221", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("ISO-2022-JP - Japonês (JIS-permitir kana de 1 byte-SO/SI)", "50222", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("ISO-2022-KR - Coreano (ISO)", "50225", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("x-cp50227 - Chinês Simplificado (ISO-2022)", "50227", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("EUC-JP - Japonês (EUC)", "51932", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("EUC-CN - Chinês simplificado (EUC)", "51936", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("EUC-Kr - Coreano (EUC)", "51949", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("Hz-GB-2312 - Chinês simplificado (HZ)", "52936", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("GB18030 - Chinês Simplificado (GB18030)", "54936", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("x-ISCII-de - ISCII Devanágari", "57002", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("x-ISCII-ser - ISCII Bengali", "57003", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("x-ISCII-ta - ISCII tâmil", "57004", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("x-ISCII-te - ISCII télugo", "57005", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("x-ISCII-as - ISCII Assamês", "57006", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("x-ISCII-ou - ISCII odia", "57007", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("x-ISCII-Ka - ISCII Kannada", "57008", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("x-ISCII-ma - ISCII malaiala", "57009", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("x-ISCII-Gu - ISCII Guzerate", "57010", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("x-ISCII-PA - ISCII Punjabi", "57011", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("UTF-7 - Unicode (UTF-7)", "65000", Nothing))
        TxtTipo.Items.Add(New ComboTagInteger("utf-8 - Unicode (UTF-8)", "65001", Nothing))

    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As EventArgs) Handles BtnExportar.Click

        ' An empty path makes the click do nothing, so the form stays open and no result is
        ' returned.
        If TxtArquivo.Text = "" Then Exit Sub
        ' Assigning a result to a form shown modally ends the modal loop and hands OK back to the
        ' caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click

        ' The caller sees Cancel. The explicit Close also ends the form if it was shown without a
        ' modal loop.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub
End Class
