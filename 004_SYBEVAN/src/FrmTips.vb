' Shows a paged viewer of help tips. On load it downloads a tip list and saves it as dicas.xml,
' then loads each XML text node into ListBox1 as one page address. ListBox1's selection holds the
' current position: the arrow buttons and the Paginas combo only change that selection. Its change
' handler then recomputes nAtual and nTotal, navigates WebBrowser1 and sets the arrows.
Option Explicit On
Imports System.Xml
Imports System.Net

Public Class FrmTips
    Private TotalDicas As Integer = 0
    Private Endereco As String = LinkSite & "/softwares/downloads/sybevan/ajuda/"
    Private nTotal As Integer = 0
    Private nAtual As Integer = 0

    Private Sub FrmTips_Load(sender As Object, e As EventArgs) Handles Me.Load
        TraduzirXML.TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "dicas", Me)
        LblPagina.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "dicas", "10002")
        chkMostrarNovidades.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "dicas", "10004")
        Me.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "dicas", "10001")

        Paginas.Items.Clear()
        ListBox1.Items.Clear()
        ' The stored flag is the inverse of the checkbox: "1" leaves it unchecked, which matches
        ' the value written back on change.
        If bancodedados.MostrarNovidades = "1" Then
            chkMostrarNovidades.Checked = False
        Else

            chkMostrarNovidades.Checked = True
        End If
        Dim url As String = Endereco & "lista.php"
        ' An invalid address or an unreachable host closes the form before any download.
        If Not Validar.isValidUrl(url) Then
            Me.Close()
            Exit Sub
        End If
        If Not Funcoes.PingOnline(New Uri(url).Host, 0) Then
            Me.Close()
            Exit Sub
        End If
        Dim cliente As New System.Net.WebClient
        Dim reader As New System.IO.StreamReader(cliente.OpenRead(url))
        TxtArquivoDicas.Text = reader.ReadToEnd
        reader.Close()
        cliente.Dispose()
        Dim arq_dicas As String = Application.StartupPath & "\dicas.xml"
        Dim writer As New IO.StreamWriter(arq_dicas)
        writer.Write(TxtArquivoDicas.Text)
        writer.Close()
        ' With no XmlResolver, the reader does not fetch external resources that the downloaded
        ' file references.
        Dim reader2 As New XmlTextReader(arq_dicas)
        reader2.XmlResolver = Nothing

        While reader2.Read
            Select Case reader2.NodeType
                Case XmlNodeType.Element
                ' Only text nodes become entries. For <dicas><d>a</d><d>b</d></dicas> the list
                ' holds a and b.
                Case XmlNodeType.Text
                    ListBox1.Items.Add(reader2.Value)
                Case XmlNodeType.EndElement
            End Select
        End While
        reader2.Close()

        nTotal = ListBox1.Items.Count
        nAtual = ListBox1.SelectedIndex + 1
        ' With three tips and LblPagina "Page", the combo holds "Page 1" to "Page 3", so combo and
        ' list indices line up.
        For I As Integer = 1 To nTotal
            Paginas.Items.Add(LblPagina.Text & " " & I)
        Next
        If nTotal > 0 Then
            ' Setting index 0 raises ListBox1_SelectedIndexChanged, which already sets nAtual to
            ' 1, navigates and updates the arrows.
            ListBox1.SelectedIndex = 0
        End If
        Paginas.SelectedIndex = ListBox1.SelectedIndex
        LblPosicao.Text = nAtual & " " & LblDe.Text & " " & nTotal

        If nTotal > 0 Then
            WebBrowser1.Navigate(ListBox1.GetItemText(ListBox1.SelectedItem))
        End If

        If nTotal = 0 Then
            BtnDireita.Enabled = False
            BtnEsquerda.Enabled = False
        End If

        If nTotal > nAtual Then
            BtnDireita.Enabled = True
        End If

        If nAtual = 1 And nAtual = nTotal Then
            BtnDireita.Enabled = False
            BtnEsquerda.Enabled = False
        End If

        If (nTotal > 1) And (nAtual = nTotal) Then
            BtnDireita.Enabled = False
            BtnEsquerda.Enabled = True
        End If
    End Sub

    Private Sub BtnDireita_Click(sender As Object, e As EventArgs) Handles BtnDireita.Click
        ' Advancing depends on the change handler disabling this button on the last tip, because
        ' the index is not bounded here.
        If ListBox1.Items.Count > 0 Then
            nAtual += 1
            ListBox1.SelectedIndex = nAtual - 1
        End If
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        nTotal = ListBox1.Items.Count
        nAtual = ListBox1.SelectedIndex + 1
        LblPosicao.Text = nAtual & " " & LblDe.Text & " " & nTotal

        If nTotal > 0 Then
            WebBrowser1.Navigate(ListBox1.GetItemText(ListBox1.SelectedItem))
        End If

        If nTotal = 0 Then
            BtnDireita.Enabled = False
            BtnEsquerda.Enabled = False
        End If

        ' These checks run in order, and later ones override earlier ones. With 3 tips, position 3
        ' leaves right disabled and left enabled, and position 1 leaves left disabled.
        If nTotal > nAtual Then
            BtnDireita.Enabled = True
        End If

        If nAtual = 1 And nAtual = nTotal Then
            BtnDireita.Enabled = False
            BtnEsquerda.Enabled = False
        End If

        If (nTotal > 1) And (nAtual = nTotal) Then
            BtnDireita.Enabled = False
            BtnEsquerda.Enabled = True
        End If

        If (nAtual > 1) And (nAtual < nTotal) Then
            BtnEsquerda.Enabled = True
        End If

        If nAtual = 1 Then
            BtnEsquerda.Enabled = False
        End If
        ' The resulting Paginas change sets the same index back on ListBox1, which raises no
        ' further change.
        Paginas.SelectedIndex = ListBox1.SelectedIndex
    End Sub

    Private Sub BtnEsquerda_Click(sender As Object, e As EventArgs) Handles BtnEsquerda.Click
        If ListBox1.Items.Count > 0 Then
            nAtual -= 1
            ' Clamps at the first tip so the index never goes below 0.
            If nAtual <= 0 Then
                nAtual = 1
            End If
            ListBox1.SelectedIndex = nAtual - 1
        End If
    End Sub

    Private Sub Paginas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Paginas.SelectedIndexChanged
        ListBox1.SelectedIndex = Paginas.SelectedIndex
    End Sub

    Private Sub FrmTips_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If Not me.WindowState = FormWindowState.Minimized Then
        Paginas.Left = (Me.Width - Paginas.Width) / 2
        End If
    End Sub

    Private Sub ChkMostrarNovidades_CheckedChanged(sender As Object, e As EventArgs) Handles chkMostrarNovidades.CheckedChanged
        ' Checked stores "0" and unchecked stores "1".
        Dim nValor As String = IIf(chkMostrarNovidades.Checked = False, "1", "0")
        bancodedados.SalvarConfiguracoesCampos("MostrarNovidades", nValor, 0, 1)
    End Sub
End Class
