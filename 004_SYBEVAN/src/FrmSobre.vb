' Shows the about window. On load it translates its captions, fills in the program name and
' version, loads a language-specific rich-text description and a policy document, and builds a
' credits text that ends with the host name and the IPv4 addresses of wired and wireless
' interfaces. The window is moved by dragging a panel: MouseDown records the press point, which
' MouseMove then reads. Links clicked in either rich-text box are handed to the shell, and Escape
' closes the form. Option Compare Text makes string comparisons in this file case-insensitive,
' which the language check depends on.
Option Compare Text
Imports System.Data.OleDb
Imports System.Net
Imports System.Net.NetworkInformation
Imports System.Net.Sockets
Imports System.Windows.Forms
Public Class FrmSobre
    
    Private Linguagem As String = ""

    Private SiglaIdioma As String = bancodedados.VersaoIdioma
    Private Caminho As String = Idiomas._IdiomaPadrao

    Private RegSubKey As String = keyName + "\Registro"
    Private Encriptacao As New Cryptografia("ABC123456KYW")

    Private storedx, storedy As Integer

    ''' <summary>
    ''' Records where the button went down, in panel coordinates, so MouseMove can measure the drag
    ''' from that point.
    ''' </summary>
    Private Sub Panel2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseDown
        storedx = e.X
        storedy = e.Y
    End Sub

    Private Sub Panel2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.MouseMove
        If e.Button = MouseButtons.Left Then
            ' The form shifts by the cursor's offset from the stored point. For example, pressing
            ' at X=10 and moving to X=25 moves the form 15 pixels right. Because the panel moves
            ' with the form, the cursor is back near X=10 on the next event, so movement never
            ' accumulates.
            Me.Left = (e.X - storedx) + Me.Left
            Me.Top = (e.Y - storedy) + Me.Top
        End If
    End Sub
    ''' <summary>
    ''' Returns the first IPv4 address of the first Ethernet interface that has one, in the order
    ''' GetAllNetworkInterfaces lists them. It returns Nothing if no such address exists.
    ''' </summary>
    Private Function GetIP() As String
        Dim NetwkInt() As NetworkInterface
        NetwkInt = NetworkInterface.GetAllNetworkInterfaces
        For Each netif As NetworkInterface In NetwkInt
            If netif.NetworkInterfaceType = NetworkInterfaceType.Ethernet Then
                For Each UniIp As UnicastIPAddressInformation In netif.GetIPProperties.UnicastAddresses
                    ' AddressFamily value 2 is InterNetwork, so only IPv4 addresses match and IPv6
                    ' ones are passed over.
                    If UniIp.Address.AddressFamily = 2 Then
                        Return UniIp.Address.ToString
                    End If
                Next
            End If
        Next
        Return Nothing
    End Function
    Private Sub FrmSobre_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TraduzirTextosFormulario(_IdiomaPadrao, "sobre", Me)
        lblNomedoPrograma.Text = _NomeDoPrograma
        lblVersaoPrograma.Text = Application.ProductVersion & VersaoBuilder
        MetroTabPage1.Text = LerArquivoXML(_IdiomaPadrao, "sobre", "10001")
        MetroTabPage2.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10043")
        Dim strHostName As String
        strHostName = System.Net.Dns.GetHostName()
        Dim strNomes As String = ""

        strNomes = "Host Name : " & strHostName & ControlChars.NewLine

        ' Only the host name from this lookup goes into the text. The addresses shown below come
        ' from the network interfaces instead.
        For Each enderecoIp As IPAddress In System.Net.Dns.GetHostEntry(strHostName).AddressList
            Select Case enderecoIp.AddressFamily
                Case AddressFamily.InterNetwork

                Case AddressFamily.InterNetworkV6

            End Select
        Next
        Dim NetwkInt() As NetworkInterface

        NetwkInt = NetworkInterface.GetAllNetworkInterfaces

        ' Each interface is tested separately for Ethernet and for Wi-Fi. Other types, such as
        ' loopback, add nothing, and one interface can add several lines.
        For Each netif As NetworkInterface In NetwkInt
            If netif.NetworkInterfaceType = NetworkInterfaceType.Ethernet Then
                For Each UniIp As UnicastIPAddressInformation In netif.GetIPProperties.UnicastAddresses
                    If UniIp.Address.AddressFamily = 2 Then
                        strNomes &= "Local: " & UniIp.Address.ToString & ControlChars.NewLine
                    End If
                Next
            End If

            If netif.NetworkInterfaceType = NetworkInterfaceType.Wireless80211 Then
                For Each UniIp As UnicastIPAddressInformation In netif.GetIPProperties.UnicastAddresses
                    If UniIp.Address.AddressFamily = 2 Then
                        strNomes &= "Wireless: " & UniIp.Address.ToString & ControlChars.NewLine

                    End If
                Next

            End If
        Next
        Me.txtDescricao.LoadFile(AbrirLeiame)
        ' Moves the caret to the start so the box opens scrolled to the top instead of the end of
        ' the loaded text.
        Me.txtDescricao.SelectionStart = 0
        TxtDescricao2.Text = ControlChars.NewLine
        TxtDescricao2.Text += LerArquivoXML(_IdiomaPadrao, "geral", "10000") & " Marcos Teixeira" & vbNewLine

        TxtDescricao2.Text += LerArquivoXML(_IdiomaPadrao, "sobre", "10004") & ". 2015 - " & Now.Year.ToString & ControlChars.NewLine & ControlChars.NewLine
        TxtDescricao2.Text += LerArquivoXML(_IdiomaPadrao, "geral", "10042") & ControlChars.NewLine
        TxtDescricao2.Text += "Paulo Henrique Souza" & ControlChars.NewLine
        TxtDescricao2.Text += "Andre Carvalho" & ControlChars.NewLine
        TxtDescricao2.Text += strNomes & ControlChars.NewLine
        TxtDescricao2.Text += GetUserInfo()
        TxtDescricao2.SelectionStart = 0

        TxtPolitica.LoadFile(Application.StartupPath & "\PT-BR\politica.rtf")

    End Sub

    Private Sub FrmSobre_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Maps the language code to a sobre.rtf under the startup folder. Because comparisons ignore
    ''' case, "en" matches "EN". Any code not listed, such as "FR", falls back to the PT-BR file.
    ''' </summary>
    Private Function AbrirLeiame() As String
        Dim ArquivodeRetorno As String = ""
        Dim Lingua As String = ""
        If SiglaIdioma = "PT-BR" Then
            Lingua = "\PT-BR\sobre.rtf"
        ElseIf SiglaIdioma = "EN" Then
            Lingua = "\EN\sobre.rtf"
        ElseIf SiglaIdioma = "ES" Then
            Lingua = "\ES\sobre.rtf"
        Else
            Lingua = "\PT-BR\sobre.rtf"
        End If

        Dim Filename As String = Application.StartupPath & Lingua
        ArquivodeRetorno = Filename
        Return ArquivodeRetorno
    End Function

    Private Sub FrmSobre_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub BtnDoarPayPal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDoarPayPal.Click
        DoacaoPayPal()
    End Sub

    Private Sub BtnDoarPagSeguro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDoarPagSeguro.Click
        DoacaoPagSeguro()
    End Sub

    Private Sub TxtPolitica_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles TxtPolitica.LinkClicked
        ' Opens the clicked link text with whatever program the system associates with it.
        Process.Start(e.LinkText)
    End Sub

    Private Sub txtDescricao_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles txtDescricao.LinkClicked
        Process.Start(e.LinkText)
    End Sub

End Class
