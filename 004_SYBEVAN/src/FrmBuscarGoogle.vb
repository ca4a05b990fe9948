''' <summary>
''' Builds a Google search address from the typed phrase, the checked match mode and the chosen
''' result count, then opens it.
''' </summary>
Public Class FrmBuscarGoogle

    Private Sub FrmBuscarGoogle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        themes.ThemeBotoes(BtnProcurar, False)
        TxtResultado.Items.Add("10")
        TxtResultado.Items.Add("20")
        TxtResultado.Items.Add("30")
        TxtResultado.Items.Add("50")
        TxtResultado.Items.Add("100")
        ' Index 2 selects the third entry as the default result count.
        TxtResultado.ComboBox1.SelectedIndex = 2
    End Sub
    Private Sub BtnProcurar_Click(sender As Object, e As EventArgs) Handles BtnProcurar.Click
        Dim SubGoogle As String = "https://www.google.com/search?"
        Dim SubNumerResult As String = "&num=" + TxtResultado.ComboBoxText
        Dim SubBusca As String = ""
        ' If no option is checked, SubBusca stays empty and only the count is sent.
        If RbExato.Checked = True Then
            ' EscapeDataString keeps the phrase one parameter value, so "gato preto" becomes
            ' "gato%20preto".
            SubBusca = "&as_epq=" + Uri.EscapeDataString(TxtFrase.Text.Trim())
        ElseIf RbTodas.Checked = True Then
            SubBusca = "&as_q=" + Uri.EscapeDataString(TxtFrase.Text.Trim())
        ElseIf RbQualquer.Checked = True Then
            SubBusca = "&as_oq=" + Uri.EscapeDataString(TxtFrase.Text.Trim())
        End If
        Process.Start(SubGoogle + SubNumerResult + SubBusca)
    End Sub

End Class
