Option Compare Text
Imports System.IO
Imports System.Net

Public Class FrmSybevanCloud
    Private LvNomeAnterior As String = ""
    ''' <summary>
    ''' Asks SybevanCloud.Quota for this account's quota using the stored key, user name and
    ''' password, and reads items 1 to 3 of the result as total, used and available text. Each
    ''' figure is shown after its localized caption, and then Grafico redraws the two bars.
    ''' ListarPastasSybevanCloud calls this after every listing that parses, so the quota labels
    ''' follow each navigation.
    ''' </summary>
    Public Sub CalcularTamanho()
        Dim Cloud As New SybevanCloud
        Dim mResult = Cloud.Quota(ChaveDeUsuarioSybevan, NomeDeUsuarioSybevan, SenhaDeUsuarioSybevan)
        Dim TamanhoTotal As String = mResult(1)
        Dim TamanhoUsado As String = mResult(2)
        ' The available figure is the last item of the reply, so trailing line breaks and spaces
        ' are stripped before it is shown.
        Dim TamanhoDisponivel As String = mResult(3).Replace(vbCrLf, "").Trim
        LblTotalQuota.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10012") & ": " & TamanhoTotal
        LblUsedQuota.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10013") & ": " & TamanhoUsado
        LblAvailableQuota.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10014") & ": " & TamanhoDisponivel
        Grafico()
    End Sub
    ''' <summary>
    ''' Shows the size of the folder at PastaAtual next to the figure QuotaFolder returns as item 1.
    ''' Item 2 is the folder's own usage and gets the same trailing clean-up as the last item in
    ''' CalcularTamanho.
    ''' </summary>
    Private Sub TamanhoPastaAtual(PastaAtual As String)
        Dim Cloud As New SybevanCloud
        Dim mResult = Cloud.QuotaFolder(PastaAtual, NomeDeUsuarioSybevan, SenhaDeUsuarioSybevan)
        Dim TamanhoTotal As String = mResult(1)
        Dim TamanhoUsado As String = mResult(2).Replace(vbCrLf, "").Trim
        ' Under Option Compare Text this string comparison ignores case. When both figures match,
        ' only the current-folder size is shown.
        If TamanhoTotal = TamanhoUsado Then
            LblTamanhoAtual.Text = " ( Tamanho na pasta atual: " & TamanhoUsado & " ) "
        Else
            LblTamanhoAtual.Text = " ( Tamanho em todas as pastas: " & TamanhoTotal & " - Tamanho na pasta atual: " & TamanhoUsado & " ) "

        End If
    End Sub
    ''' <summary>
    ''' Turns the numeric quota from QuotaGrafico into two percentage bars. For example, total 1000
    ''' and used 250 give used 25 and available 75. A zero total makes the division yield NaN or
    ''' infinity, and converting that to UInt64 throws. Any exception, including non-numeric text,
    ''' lands in the empty Catch and leaves the bars as they were.
    ''' </summary>
    Private Sub Grafico()
        Try
            Dim Cloud As New SybevanCloud
            Dim mResult = Cloud.QuotaGrafico(ChaveDeUsuarioSybevan, NomeDeUsuarioSybevan, SenhaDeUsuarioSybevan)
            Dim TamanhoTotal As String = mResult(1)
            Dim TamanhoUsado As String = mResult(2)
            Dim TamanhoDisponivel As String = mResult(3).Replace(vbCrLf, "").Trim
            ' Convert.ToUInt64 throws on negative, decimal or non-numeric text, which skips all
            ' bar updates.
            Dim TotalsingleValue As UInt64 = Convert.ToUInt64(TamanhoTotal)
            Dim UsedsingleValue As UInt64 = Convert.ToUInt64(TamanhoUsado)
            ' If the used figure exceeds the total, the difference is negative and assigning it to
            ' UInt64 throws OverflowException.
            Dim AvailablesingleValue As UInt64 = CDbl(TamanhoTotal) - CDbl(TamanhoUsado)
            ' Dividing two UInt64 values with / yields a Double, and assigning the product to
            ' UInt64 rounds it to a whole number. For example, 1 of 3 gives 33.33…, stored as 33.
            Dim UsedPercent As UInt64 = CDbl(UsedsingleValue / TotalsingleValue * 100)
            Dim AvailablePercent As UInt64 = CDbl(AvailablesingleValue / TotalsingleValue * 100)
            ' Both bars use a 0 to 100 scale so the percentages can be assigned directly. Maximum
            ' is set before Value so a value up to 100 is accepted.
            Barra1.Maximum = 100
            Barra2.Maximum = 100
            Barra1.Value = UsedPercent
            Barra2.Value = AvailablePercent
            Barra1.TextodaBarraForeColor = Brushes.Black
            Barra2.TextodaBarraForeColor = Brushes.Black
            Barra1.TextodaBarra = "Usado "
            Barra2.TextodaBarra = "Disponível "
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Prepares the form and loads this account's credentials from the row with ID 2 of the nuvem
    ''' table. The password and key are decrypted with Encriptacao.DecryptData. If the user name,
    ''' password or key is empty, an error is shown and Timer1 is never started, so no connection is
    ''' attempted. Otherwise the saved list view is restored and the timer starts the connection.
    ''' </summary>
    Private Sub FrmSybevanCloud_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ToolStrip1.Renderer = New OverrideControls.ToolStripOverride()
        ' The favourites button is shown only when this cloud is registered as a favourite. Its
        ' click handler removes the favourite.
        If EhFavoritoCloud("sybevan") Then
            BtnFavoritos.Visible = True
        Else
            BtnFavoritos.Visible = False
        End If
        LblTotalQuota.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10012")
        LblUsedQuota.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10013")
        LblAvailableQuota.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10014")
        LblVersaoBeta.Text = ""
        Dim oConn As New OleDb.OleDbConnection(CONNECTION_STRING)
        Dim strSql As String = ""
        oConn.Open()
        strSql = "SELECT * FROM nuvem WHERE ID = 2"
        Dim oAdapter As New OleDb.OleDbCommand(strSql, oConn)
        Dim obj = oAdapter.ExecuteReader
        ' Only the last row read counts. If no row matches, the three shared credential variables
        ' keep whatever values they held before.
        While obj.Read
            NomeDeUsuarioSybevan = IIf(IsDBNull(obj.Item("usuario")), "", obj.Item("usuario").ToString)
            ' IIf evaluates both branches, so DecryptData runs even for a null column, on the
            ' empty text that DBNull.ToString gives; the result is then discarded.
            SenhaDeUsuarioSybevan = IIf(IsDBNull(obj.Item("senha")), "", Encriptacao.DecryptData(obj.Item("senha").ToString))
            ChaveDeUsuarioSybevan = IIf(IsDBNull(obj.Item("chave")), "", Encriptacao.DecryptData(obj.Item("chave").ToString))
        End While
        obj.Close()
        oAdapter = Nothing
        If NomeDeUsuarioSybevan = "" Or SenhaDeUsuarioSybevan = "" Or ChaveDeUsuarioSybevan = "" Then
            MsgBox(LerArquivoXML(_IdiomaPadrao, "geral", "10028") & " SYBEVAN Cloud!", MsgBoxStyle.Critical, LerArquivoXML(_IdiomaPadrao, "geral", "10007"))
        Else
            'Carregar visualização padrão
            ListView1.View = ReadIni(ArquivoINI, "GrcCloud", "Visualização", 1)
            ' The INI value is assigned straight to ListView1.View, so it follows the View enum: 0
            ' LargeIcon, 1 Details, 2 SmallIcon, 3 List. The default 1 therefore opens in Details.
            ' All four buttons are cleared first, and a stored value outside these leaves none
            ' checked.
            btnVisualizarIconesGrandes.Checked = False
            btnVisualizarIconesPequenos.Checked = False
            btnVisualizarLista.Checked = False
            btnVisualizarDetalhes.Checked = False
            If ListView1.View = View.Details Then
                btnVisualizarDetalhes.Checked = True
            ElseIf ListView1.View = View.LargeIcon Then
                btnVisualizarIconesGrandes.Checked = True
            ElseIf ListView1.View = View.SmallIcon Then
                btnVisualizarIconesPequenos.Checked = True
            ElseIf ListView1.View = View.List Then
                btnVisualizarLista.Checked = True
            End If
            ' The connection runs on the first tick, after Load has returned.
            Timer1.Enabled = True
        End If

    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Disabling the timer first makes it fire only once.
        Timer1.Enabled = False
        ConectarSybevanCloud(NomeDeUsuarioSybevan, SenhaDeUsuarioSybevan, ChaveDeUsuarioSybevan)
    End Sub

    ''' <summary>
    ''' Points the browser at the account root, which is the key itself, and lists it. On failure it
    ''' logs the error, disables the toolbar and the disconnect button, and alerts the user.
    ''' ListarPastasSybevanCloud catches errors inside its own Try block, so this Catch sees only
    ''' exceptions raised before that block or by the label updates.
    ''' </summary>
    Private Sub ConectarSybevanCloud(Usuario As String, Senha As String, Chave As String)
        Processando(Me, LblAguarde, LerArquivoXML(_IdiomaPadrao, "geral", "10015"), False)
        BtnDesconectar.Enabled = True
        Try
            ' LblPathPosicionado holds the full current path that create, upload and back
            ' navigation build on.
            LblPathPosicionado.Text = Chave
            LblPastaAtual.Text = "Pasta atual: " & LblPathPosicionado.Text.Split("/").Last.ToUpper.Replace(Chave, "ROOT")
            ' The Tag keeps the raw path for later reloads, deletes, renames and moves, while Text
            ' is only for display.
            LblPastaAtual.Tag = Chave
            ListarPastasSybevanCloud(ListView1, Chave, Me, LblAguarde, Icones_48x48)
            ToolStrip1.Enabled = True
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            ToolStrip1.Enabled = False
            BtnDesconectar.Enabled = False
            MsgBox(LerArquivoXML(_IdiomaPadrao, "geral", "10029"), MsgBoxStyle.Critical, LerArquivoXML(_IdiomaPadrao, "geral", "10007"))
        End Try
        Processando(Me, LblAguarde, "", True)
    End Sub
    ''' <summary>
    ''' Fills Lista from one GET request under WebLinkSecure. The request carries an action code,
    ''' the Base64 of the folder path, user name and password, and the search text. An empty
    ''' Procurar lists the folder; any other value switches to a search and shows BtnMostrarOrigem.
    ''' Each xml/ff node of the reply becomes an item, with folders in the Pastas group and files in
    ''' the Arquivos group. After a parsed reply, the quota and folder-size labels are refreshed.
    ''' Every exception is swallowed, and Finally always clears the busy indicator.
    ''' </summary>
    Public Sub ListarPastasSybevanCloud(ByRef Lista As ListView, Origem As String, Fomulario As Form, Aguarde As ToolStripStatusLabel, ListaIcones As ImageList, Optional Procurar As String = "")
        Processando(Me, LblAguarde, LerArquivoXML(_IdiomaPadrao, "geral", "10015"), False)
        ' Localized placeholder groups are shown while waiting. They are replaced by the fixed
        ' Pastas and Arquivos groups once a reply parses, so after a failed request the list stays
        ' empty under the placeholders.
        Lista.Items.Clear()
        Lista.Groups.Clear()
        Lista.Groups.Add(LerArquivoXML(_IdiomaPadrao, "geral", "10032"), LerArquivoXML(_IdiomaPadrao, "geral", "10032"))
        Lista.Groups.Add(LerArquivoXML(_IdiomaPadrao, "geral", "10033"), LerArquivoXML(_IdiomaPadrao, "geral", "10033"))
        Dim Acao = "bGlzdGFy"
        ' The p parameter is always appended. For a plain listing it carries the encoding of the
        ' empty search text.
        Dim TermoProcurar As String = "&p=" & EncodeBase64(Procurar)
        If Procurar = "" Then
            Acao = "bGlzdGFy"
            BtnMostrarOrigem.Visible = False
        Else
            Acao = "cHJvY3VyYXI="
            BtnMostrarOrigem.Visible = True
        End If
        Dim _URLAddress As String = WebLinkSecure & "a=" & Acao & "&k=" & EncodeBase64(Origem) & "&e=" & EncodeBase64(NomeDeUsuarioSybevan) & "&s=" & EncodeBase64(SenhaDeUsuarioSybevan) & TermoProcurar
        Try
            Dim request As HttpWebRequest = HttpWebRequest.Create(_URLAddress)
            Dim response As HttpWebResponse = request.GetResponse
            ' GetResponse itself throws for HTTP error statuses, and the empty Catch absorbs that.
            ' The Else branch is reached only by other non-error codes.
            If response.StatusCode = HttpStatusCode.OK Then
                Dim receiveStream As Stream = response.GetResponseStream()
                Dim readStream As StreamReader = New StreamReader(receiveStream)
                Dim sourcecode As String = readStream.ReadToEnd()
                Dim mFicheiroXML = New System.Xml.XmlDocument
                ' The reply is sent without an XML declaration, so one is prepended. Leading
                ' whitespace, CR/LF and LF are removed, and a U+FEFF byte-order mark followed by a
                ' space is dropped, so LoadXml accepts the text.
                sourcecode = "<?xml version=""1.0""?>" + sourcecode.TrimStart().Replace(vbCrLf, "").Replace(vbLf, "").Replace(ChrW(65279) + " ", "")

                mFicheiroXML.LoadXml(sourcecode)
                ' Expects a root element named xml with ff children, each holding f, e, d, s, u, v
                ' and p elements. A missing child makes SelectSingleNode return Nothing. Reading
                ' InnerText then throws, which ends the loop with only the earlier items listed.
                Dim nNodes As Xml.XmlNodeList = mFicheiroXML.SelectNodes("xml/ff")
                Lista.Items.Clear()
                Lista.Groups.Clear()
                Lista.Groups.Add("Pastas", "Pastas")
                Lista.Groups.Add("Arquivos", "Arquivos")
                ' An empty result leaves the list with the two groups and no items.
                If Not nNodes.Count = 0 Then
                    Dim ii As Integer = 6
                    For Each oListas As Xml.XmlNode In nNodes
                        ' Only f, e and d are Base64-decoded here. The s, u, v and p texts are
                        ' kept as sent, and p is decoded below only for a folder's Name.
                        Dim mNomeArquivo As String = DecodeBase64(oListas.SelectSingleNode("f").InnerText)
                        Dim mExtensao As String = DecodeBase64(oListas.SelectSingleNode("e").InnerText)
                        Dim mData As String = DecodeBase64(oListas.SelectSingleNode("d").InnerText)
                        Dim mTamanho As String = oListas.SelectSingleNode("s").InnerText
                        Dim mIdPasta As String = oListas.SelectSingleNode("u").InnerText
                        Dim mWebLink As String = oListas.SelectSingleNode("v").InnerText
                        Dim mPathWeb As String = oListas.SelectSingleNode("p").InnerText
                        '08-02-2022: Lista de icones atualizado
                        ii = GetExtensao(ListaIcones, mNomeArquivo, System.IO.Path.GetExtension(mNomeArquivo), "")
                        Dim mUsuarioNome As String = mWebLink
                        Dim vItemX = Lista.Items.Add(mNomeArquivo, ii)
                        ' An e value of D marks a folder; under Option Compare Text a lowercase d
                        ' also matches.
                        If mExtensao = "D" Then
                            Dim Grupo As ListViewGroup = Lista.Groups("Pastas")
                            vItemX.Group = Grupo
                            vItemX.ToolTipText = "Pasta: " & mNomeArquivo
                            ' For folders, Name holds the decoded path, Tag holds the raw u value,
                            ' and column 1 reads Pasta. Opening a folder later decodes Tag as the
                            ' new path, and deleting it sends Tag as f.
                            vItemX.Name = DecodeBase64(mPathWeb)
                            vItemX.Tag = mIdPasta
                            vItemX.SubItems.Add("Pasta")
                            vItemX.ImageIndex = 71
                        Else
                            Dim Grupo As ListViewGroup = Lista.Groups("Arquivos")
                            vItemX.Group = Grupo
                            vItemX.ToolTipText = "Arquivo: " & mNomeArquivo
                            ' For files, Tag holds the raw v value, which opening appends to
                            ' WebLinkDownload and moving sends as the origin. Column 1 holds the
                            ' extension.
                            vItemX.Name = "file"
                            vItemX.Tag = mUsuarioNome
                            vItemX.SubItems.Add(mExtensao)
                        End If

                        ' Subitem columns end up as 0 name, 1 type, 2 date, 3 size, 4 v value and
                        ' 5 p value. Deleting reads column 4 for files, and BtnMostrarOrigem
                        ' decodes column 5.
                        If IsNothing(mData) Then
                            vItemX.SubItems.Add("")
                        Else
                            vItemX.SubItems.Add(mData)
                        End If
                        If IsNothing(mTamanho) Then
                            vItemX.SubItems.Add("")
                        Else
                            ' FormataSize receives the raw s text for display.
                            vItemX.SubItems.Add(FormataSize(mTamanho))
                        End If
                        If IsNothing(mWebLink) Then
                            vItemX.SubItems.Add("")
                        Else
                            vItemX.SubItems.Add(mWebLink)
                        End If
                        If IsNothing(mPathWeb) Then
                            vItemX.SubItems.Add(DecodeBase64(ChaveDeUsuarioSybevan))
                        Else
                            vItemX.SubItems.Add(mPathWeb)
                        End If
                    Next
                End If
                response.Close()
                request = Nothing
                ' The quota and folder-size requests run only after a listing parsed, and each
                ' makes its own server calls.
                CalcularTamanho()
                ' For searches, Origem is the account root, so the size shown is that of the root.
                TamanhoPastaAtual(Origem)
            Else
                ' This exception is caught by the empty Catch below, so the user sees no message.
                Throw New Exception("Could not retrieve document from the URL, response code: " & response.StatusCode)
            End If
        Catch ex As Exception

        Finally
            Processando(Me, LblAguarde, "", True)
        End Try

    End Sub

    ''' <summary>
    ''' Creates a folder inside the current path through FrmCriarPasta, which is shown modally. On
    ''' OK, the request sends the key as k, the new name as x and LblPathPosicionado as y, all
    ''' Base64-encoded. The listing is reloaded only when the server answers with status OK, and the
    ''' reply body is not read.
    ''' </summary>
    Private Sub BtnCriarPasta_Click(sender As Object, e As EventArgs) Handles btnCriarPasta.Click
        If LblPastaAtual.Text <> "" And LblPastaAtual.Text.ToLower <> "lixeira" Then
            FrmCriarPasta.TxtNovaPasta.Text = ""
            FrmCriarPasta.TxtNovaPasta.Focus()
            FrmCriarPasta.Enabled = True
            If FrmCriarPasta.ShowDialog(Me) = DialogResult.OK Then
                Dim mPasta As String = FrmCriarPasta.TxtNovaPasta.Text
                Dim mPastaRoot As String = LblPastaAtual.Tag

                Processando(Me, LblAguarde, LerArquivoXML(_IdiomaPadrao, "geral", "10015"), False)

                Dim Acao As String = "a=Y3JpYXJwYXN0YQ=="
                ' The parent comes from LblPathPosicionado, which is the same path the reload
                ' below uses.
                Dim _PastaRoot As String = "&y=" & EncodeBase64(LblPathPosicionado.Text.Trim)
                Dim _Pasta As String = "&x=" & EncodeBase64(mPasta)
                Dim _Chave As String = "&k=" & EncodeBase64(ChaveDeUsuarioSybevan)

                Dim _URLAddress As String = WebLinkSecure & Acao & _Chave & _Pasta & _PastaRoot
                Dim request As HttpWebRequest = HttpWebRequest.Create(_URLAddress)
                Dim response As HttpWebResponse = request.GetResponse
                If response.StatusCode = HttpStatusCode.OK Then
                    ListarPastasSybevanCloud(ListView1, LblPathPosicionado.Text.Trim, Me, LblAguarde, Icones_48x48)
                End If
                response.Close()
                request = Nothing
                Processando(Me, LblAguarde, "", True)
            End If
        Else
            MsgBox("Não é possível criar pasta na Lixeira!", vbInformation, LerArquivoXML(_IdiomaPadrao, "geral", "10007"))
        End If
    End Sub

    ''' <summary>
    ''' Uploads every file chosen in OpenFileDialog1 one after another into the current path. The
    ''' folder is reloaded only once, after the last upload.
    ''' </summary>
    Private Sub BtnTransferir_Click(sender As Object, e As EventArgs) Handles btnTransferir.Click
        If LblPastaAtual.Text.ToLower = "lixeira" Then
            MsgBox("Não é possível transferir arquivos para a Lixeira!", vbInformation, LerArquivoXML(_IdiomaPadrao, "geral", "10007"))
            Exit Sub
        End If
        If OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            For Each Arquivo As String In OpenFileDialog1.FileNames
                Processando(Me, LblAguarde, "Processando " & Arquivo & "... ", False)
                TransferirArquivos(Arquivo)
                Processando(Me, LblAguarde, "", True)
            Next
            ListarPastasSybevanCloud(ListView1, LblPathPosicionado.Text.Trim, Me, LblAguarde, Icones_48x48)
        End If

    End Sub
    ''' <summary>
    ''' Uploads one local file into the current path, after ValidaEspacoDisponivel checks the file's
    ''' length against the account's free space. That call returns the text True, False or a
    ''' message. Only True continues; False and any message are shown and end the upload. Under
    ''' Option Compare Text these comparisons ignore case. The file goes as multipart/form-data
    ''' under field name files, with progress on ToolStripProgressBar1.
    ''' </summary>
    Private Sub TransferirArquivos(mFile As String)
        Dim mInfo As New System.IO.FileInfo(mFile)
        ' FileInfo.Length throws for a missing file and for a dropped folder. In drag and drop
        ' that exception stops the remaining files.
        Dim mTamanho As Long = mInfo.Length
        Dim Cloud As SybevanCloud = New SybevanCloud
        Dim mEspacoDisponivel As String = Cloud.ValidaEspacoDisponivel(ChaveDeUsuarioSybevan, NomeDeUsuarioSybevan, SenhaDeUsuarioSybevan, mTamanho)
        If mEspacoDisponivel = "False" Then
            MsgBox("Não há espaço em disco disponível para este arquivo!", MsgBoxStyle.Information, "Atenção")
            Return
        ElseIf mEspacoDisponivel = "True" Then
        Else
            MsgBox(mEspacoDisponivel, vbInformation, "Atenção")
            Return
        End If

        Processando(Me, LblAguarde, "Processando " & mFile & "... ", False)

        Dim Acao As String = "a=dXBsb2Fk"
        Dim _Pasta As String = "&x=" & EncodeBase64(LblPathPosicionado.Text.Trim)
        Dim _Arquivo As String = "&y=" & EncodeBase64(mFile)
        Dim _Chave As String = "&k=" & EncodeBase64(ChaveDeUsuarioSybevan)
        ' The target folder travels in x, and the file itself goes in the request body.
        Dim _URLAddress As String = WebLinkSecure & Acao & _Chave & _Pasta
        HttpUploadFile(_URLAddress, mFile, "files", "multipart/form-data", LblAguarde, ToolStripProgressBar1)
    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick
        ' Double-click reuses the open handler: folders are entered and files are opened by URL.
        AbrirNoNavegadorPadrãoToolStripMenuItem.PerformClick()
    End Sub

    Private Sub LblPastaAtual_Click(sender As Object, e As EventArgs) Handles LblPastaAtual.Click
        ' Reloads the folder kept in the label's Tag and clears the search box.
        ListarPastasSybevanCloud(ListView1, LblPastaAtual.Tag, Me, LblAguarde, Icones_48x48)
        TxtPesquisar.Text = ""
    End Sub

    ''' <summary>
    ''' Goes up one level by removing the last path segment and reloading. For example, k/a/b gives
    ''' the last segment b, and removing /b leaves k/a. At a root with no slash, such as k, there is
    ''' no /k to remove, so the root is reloaded.
    ''' </summary>
    Private Sub BtnVoltar_Click(sender As Object, e As EventArgs) Handles BtnVoltar.Click
        If LblPathPosicionado.Text = "" Then Exit Sub
        LblPathPosicionado.Text = LblPathPosicionado.Text.Replace("/" & LblPathPosicionado.Text.Split("/").Last, "")
        LblPastaAtual.Text = "Pasta atual: " & LblPathPosicionado.Text.Split("/").Last.ToUpper.Replace(ChaveDeUsuarioSybevan, "ROOT")
        LblPastaAtual.Tag = LblPathPosicionado.Text
        ListarPastasSybevanCloud(ListView1, LblPathPosicionado.Text, Me, LblAguarde, Icones_48x48)
        If LblPastaAtual.Text = "ROOT" Then
            BtnVoltar.Enabled = False
        Else
            BtnVoltar.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Returns to the account root, which is the key, clears the search text and lists the root.
    ''' </summary>
    Private Sub BtnHome_ButtonClick(sender As Object, e As EventArgs) Handles BtnHome.ButtonClick
        TxtPesquisar.Text = ""
        LblPastaAtual.Text = "Pasta atual: " & ChaveDeUsuarioSybevan.Split("/").Last.ToUpper.Replace(ChaveDeUsuarioSybevan, "ROOT")
        LblPastaAtual.Tag = ChaveDeUsuarioSybevan
        ListarPastasSybevanCloud(ListView1, LblPastaAtual.Tag, Me, LblAguarde, Icones_48x48)
    End Sub

    ''' <summary>
    ''' Deletes every selected item after one confirmation, sending one request per item. Folders
    ''' send t=D, their Tag as f and r=1. Files send t=F, column 4 as f and r=0. The Base64 of the
    ''' current folder's Tag goes as k. Response bodies are ignored, and the folder is reloaded once
    ''' after the loop.
    ''' </summary>
    Private Sub ExcluirToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExcluirToolStripMenuItem.Click
        Dim mFuncao As Integer = 0
        Dim mPastaRaiz As Boolean = False

        If ListView1.SelectedItems.Count > 0 Then
            If MsgBox("Deseja excluir o(s) pasta(as) e/ou arquivo(s) selecionado(s) ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Exclusão") = MsgBoxResult.Yes Then
                For ii As Integer = 0 To ListView1.SelectedItems.Count - 1
                    Dim mLinhas As ListViewItem = ListView1.SelectedItems(ii)
                    Dim _Tipo As String = ""
                    Dim acao As String = "a=ZGVsZXRl"
                    Dim _ChavePrincipal As String = "&k=" & EncodeBase64(LblPastaAtual.Tag)
                    Dim _Chave As String = ""
                    Dim _Remover As String = ""
                    If mLinhas.SubItems(1).Text.ToLower = "pasta" Then
                        _Tipo = "&t=D"
                        ' The Tag and column 4 values are sent exactly as the server returned
                        ' them, without further encoding.
                        _Chave = "&f=" & mLinhas.Tag
                        _Remover = "&r=1"
                    Else
                        _Tipo = "&t=F"
                        _Chave = "&f=" & mLinhas.SubItems(4).Text
                        _Remover = "&r=0"
                    End If
                    Processando(Me, LblAguarde, "Processando " & mLinhas.Text & "... ", False)
                    Dim _URLAddress As String = WebLinkSecure & acao & _Tipo & _Chave & _ChavePrincipal & _Remover
                    Dim request As HttpWebRequest = HttpWebRequest.Create(_URLAddress)
                    Dim response As HttpWebResponse = request.GetResponse
                    If response.StatusCode = HttpStatusCode.OK Then

                    End If
                    response.Close()
                    request = Nothing
                Next
                Processando(Me, LblAguarde, "", True)
                ListarPastasSybevanCloud(ListView1, LblPastaAtual.Tag, Me, LblAguarde, Icones_48x48)
            End If
        End If
    End Sub

    Private Sub RenomearToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RenomearToolStripMenuItem.Click
        ' Acts on the focused item, which may differ from the selection. Nothing happens when the
        ' list is empty or nothing has focus.
        If ListView1.Items.Count > 0 AndAlso ListView1.FocusedItem IsNot Nothing Then
            Dim _Tag As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Tag
            Dim _Name As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Name
            Dim _Text As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Text
            If _Text <> "" Then
                Dim NovoNome As String = InputBox("Digite o novo nome:", "Renomear", _Text)

                ' InputBox returns an empty string on Cancel, so cancelling leaves the name
                ' unchanged.
                If NovoNome <> "" Then
                    ' IndexOfAny returns -1 only when none of the listed characters appear. For
                    ' example, a:b returns 1 and is rejected.
                    If NovoNome.IndexOfAny(New Char() {","c, "'"c, "\"c, "/"c, "<"c, ">"c, ":"c, "*"c, "?"c, "|"c, """"c}) = -1 Then
                        If MsgBox("Deseja renomear o arquivo '" & _Text & "' para '" & NovoNome & "' ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, LerArquivoXML(_IdiomaPadrao, "geral", "10007")) = MsgBoxResult.Yes Then
                            Processando(Me, LblAguarde, LerArquivoXML(_IdiomaPadrao, "geral", "10015"), False)
                            ' The duplicate check looks in LblPathPosicionado, while the rename
                            ' below targets LblPastaAtual.Tag. The list is reloaded whether or not
                            ' the rename ran.
                            Dim mDuplicidade = VerificarSeExisteNomeSybevan(NovoNome, LblPathPosicionado.Text.Trim)
                            If mDuplicidade Then
                                MsgBox("Erro: Já existe nesta pasta!")
                            Else
                                AlterarNome(NovoNome, _Text, LblPastaAtual.Tag)
                            End If
                            ListarPastasSybevanCloud(ListView1, LblPastaAtual.Tag, Me, LblAguarde, Icones_48x48)
                            Processando(Me, LblAguarde, "", True)
                        End If
                    Else
                        MsgBox("Caracteres inválidos: \ / < > : * ? | ,' """, vbCritical, "Erro")
                    End If
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends a rename request with the folder as k, the new name as x and the old name as y, all
    ''' Base64-encoded. String.Contains is case-sensitive, so only a lowercase false anywhere in the
    ''' reply is reported as a failure.
    ''' </summary>
    Private Sub AlterarNome(NomeNovo As String, NomeAntigo As String, Pasta As String)
        Dim Acao As String = "a=cmVuYW1l"
        Dim _Pasta As String = "&k=" & EncodeBase64(Pasta)
        Dim _NomeNovo As String = "&x=" & EncodeBase64(NomeNovo)
        Dim _Arquivo As String = "&y=" & EncodeBase64(NomeAntigo)
        Dim _URLAddress As String = WebLinkSecure & Acao & _Pasta & _NomeNovo & _Arquivo
        Dim request As HttpWebRequest = HttpWebRequest.Create(_URLAddress)
        Dim response As HttpWebResponse = request.GetResponse
        If response.StatusCode = HttpStatusCode.OK Then
            Dim receiveStream As Stream = response.GetResponseStream()
            Dim readStream As StreamReader = New StreamReader(receiveStream)
            Dim sourcecode As String = readStream.ReadToEnd()
            If sourcecode.Contains("false") Then
                MsgBox("Ocorreu um erro durante a alteração do novo nome!", vbExclamation, "Atenção")
            End If
        End If
        response.Close()
        request = Nothing
    End Sub

    Private Sub BtnRemover_Click(sender As Object, e As EventArgs) Handles btnRemover.Click
        ExcluirToolStripMenuItem.PerformClick()
    End Sub

    Private Sub BtnRenomear_Click(sender As Object, e As EventArgs) Handles btnRenomear.Click
        RenomearToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' Each view button checks only itself and stores the View enum number (LargeIcon 0, Details 1,
    ''' SmallIcon 2, List 3), which Load assigns back directly.
    ''' </summary>
    Private Sub BtnVisualizarIconesGrandes_Click(sender As Object, e As EventArgs) Handles btnVisualizarIconesGrandes.Click
        ListView1.View = View.LargeIcon
        btnVisualizarIconesGrandes.Checked = True
        btnVisualizarIconesPequenos.Checked = False
        btnVisualizarLista.Checked = False
        btnVisualizarDetalhes.Checked = False
        WriteIni(ArquivoINI, "GrcCloud", "Visualização", 0)
    End Sub

    Private Sub BtnVisualizarIconesPequenos_Click(sender As Object, e As EventArgs) Handles btnVisualizarIconesPequenos.Click
        ListView1.View = View.SmallIcon
        btnVisualizarIconesGrandes.Checked = False
        btnVisualizarIconesPequenos.Checked = True
        btnVisualizarLista.Checked = False
        btnVisualizarDetalhes.Checked = False
        WriteIni(ArquivoINI, "GrcCloud", "Visualização", 2)
    End Sub

    Private Sub BtnVisualizarLista_Click(sender As Object, e As EventArgs) Handles btnVisualizarLista.Click
        ListView1.View = View.List
        btnVisualizarIconesGrandes.Checked = False
        btnVisualizarIconesPequenos.Checked = False
        btnVisualizarLista.Checked = True
        btnVisualizarDetalhes.Checked = False
        WriteIni(ArquivoINI, "GrcCloud", "Visualização", 3)
    End Sub

    Private Sub BtnVisualizarDetalhes_Click(sender As Object, e As EventArgs) Handles btnVisualizarDetalhes.Click
        ListView1.View = View.Details
        btnVisualizarIconesGrandes.Checked = False
        btnVisualizarIconesPequenos.Checked = False
        btnVisualizarLista.Checked = False
        btnVisualizarDetalhes.Checked = True
        WriteIni(ArquivoINI, "GrcCloud", "Visualização", 1)
    End Sub

    ''' <summary>
    ''' Acts on the focused item. For a folder, the decoded Tag becomes the new current path, which
    ''' is listed, and Back is enabled. For a file, WebLinkDownload plus the Tag is passed to
    ''' Process.Start, which opens it with the default handler. With no focused item, the
    ''' NullReferenceException is swallowed and nothing happens.
    ''' </summary>
    Private Sub AbrirNoNavegadorPadrãoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AbrirNoNavegadorPadrãoToolStripMenuItem.Click
        Try
            Dim _Tag As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Tag
            Dim _Name As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Name
            Dim _Text As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Text
            Dim _Tipo As String = ListView1.Items.Item(ListView1.FocusedItem.Index).SubItems(1).Text
            ' Folders are recognised by Pasta in column 1, which the listing writes only for
            ' folders.
            If _Tipo.ToLower.Contains("pasta") Then
                LblPathPosicionado.Text = DecodeBase64(_Tag)
                LblPastaAtual.Text = "Pasta atual: " & LblPathPosicionado.Text.Split("/").Last.ToUpper.Replace(ChaveDeUsuarioSybevan, "ROOT")
                LblPastaAtual.Tag = LblPathPosicionado.Text
                ListarPastasSybevanCloud(ListView1, LblPathPosicionado.Text, Me, LblAguarde, Icones_48x48)
                BtnVoltar.Enabled = True
                Exit Sub
            Else
                System.Diagnostics.Process.Start(WebLinkDownload & _Tag)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Enables or disables the item actions. While the label reads lixeira only the remove button
    ''' changes, so open, move, copy and rename keep their previous state there.
    ''' </summary>
    Private Sub HabilitarMenu(Opcao As Boolean)
        If LblPastaAtual.Text.ToLower <> "lixeira" Then
            AbrirNoNavegadorPadrãoToolStripMenuItem.Enabled = Opcao
            btnMoverPara.Enabled = Opcao
            btnCopia.Enabled = Opcao
            btnRenomear.Enabled = Opcao
        Else
        End If
        btnRemover.Enabled = Opcao
    End Sub
    Private Sub ListView1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListView1.SelectedIndexChanged
        ' Everything is disabled first, and then re-enabled when at least one item is selected.
        HabilitarMenu(False)
        If ListView1.SelectedItems.Count > 0 Then
            If ListView1.SelectedItems.Count > 0 Then
                HabilitarMenu(True)
            Else
                HabilitarMenu(False)
            End If
        End If
    End Sub

    Private Sub BtnMoverPara_Click(sender As Object, e As EventArgs) Handles btnMoverPara.Click
        MoverToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' Moves the focused item to a destination chosen in FrmSybevanMover. When several items are
    ''' selected, a notice is shown but the focused item is still moved. The request sends the
    ''' current folder as k, the origin Tag as o, the destination id as d, the Base64 name as ff and
    ''' tp D or F. A reply containing false is reported; any other reply reloads the folder. Errors
    ''' are logged and shown, and Finally clears the busy indicator.
    ''' </summary>
    Private Sub MoverToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles MoverToolStripMenuItem.Click
        If ListView1.SelectedItems.Count > 1 Then
            MsgBox("Esta versão só permite mover apenas um arquivo ou pasta por vez!", vbInformation, LerArquivoXML(_IdiomaPadrao, "geral", "10007"))
        End If
        Try
            If ListView1.Items.Count > 0 Then
                Dim _Name As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Text
                Dim _Tag As String = ListView1.Items.Item(ListView1.FocusedItem.Index).Tag
                Dim _Tipo As String = ListView1.Items.Item(ListView1.FocusedItem.Index).SubItems(1).Text

                Dim frm As New FrmSybevanMover
                Processando(Me, LblAguarde, LerArquivoXML(_IdiomaPadrao, "geral", "10015"), False)
                frm.LblIdOrigem.Text = _Tag
                frm.LblOrigem.Text = "Origem: " & _Name
                If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' FrmSybevanMover leaves the chosen destination id in lblArquivo.
                    Dim idDestino As String = frm.lblArquivo.Text
                    ' The request is sent only when both the origin Tag and the destination id are
                    ' non-empty.
                    If _Tag <> "" And idDestino <> "" Then
                        Dim _TipoPasta As String = ""

                        Dim Acao As String = "a=bW92ZQ=="
                        Dim _ChaveDestino As String = "&k=" & EncodeBase64(LblPastaAtual.Tag)
                        Dim _idCloud As String = "&d=" & idDestino
                        Dim _idOrigem As String = "&o=" & _Tag
                        Dim _arquivo As String = "&ff=" & EncodeBase64(_Name)
                        If _Tipo.ToLower = "pasta" Then
                            _TipoPasta = "&tp=D"
                        Else
                            _TipoPasta = "&tp=F"
                        End If

                        Dim _URLAddress As String = WebLinkSecure & Acao & _ChaveDestino & _idOrigem & _idCloud & _arquivo & _TipoPasta
                        Dim request As HttpWebRequest = HttpWebRequest.Create(_URLAddress)
                        Dim response As HttpWebResponse = request.GetResponse
                        If response.StatusCode = HttpStatusCode.OK Then
                            Dim receiveStream As Stream = response.GetResponseStream()
                            Dim readStream As StreamReader = New StreamReader(receiveStream)
                            Dim sourcecode As String = readStream.ReadToEnd()
                            If sourcecode.Contains("false") Then
                                MsgBox("Ocorreu um erro durante a alteração da pasta de destino!", vbExclamation, "Atenção")
                            Else
                                ListarPastasSybevanCloud(ListView1, LblPastaAtual.Tag, Me, LblAguarde, Icones_48x48)
                            End If
                        End If
                        response.Close()
                        request = Nothing
                    End If
                End If
                Processando(Me, LblAguarde, "", True)
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            MsgBox(ex.Message)
        Finally
            Processando(Me, LblAguarde, "", True)
        End Try
    End Sub

    Private Sub BtnProcurar_Click(sender As Object, e As EventArgs) Handles BtnProcurar.Click
        ' A search always starts from the account root, not from the current folder.
        ListarPastasSybevanCloud(ListView1, ChaveDeUsuarioSybevan, Me, LblAguarde, Icones_48x48, TxtPesquisar.Text.Trim)
    End Sub

    Private Sub TxtPesquisar_GotFocus(sender As Object, e As EventArgs) Handles TxtPesquisar.GotFocus
        ' The grey placeholder text is cleared when the box gains focus, and restored when it
        ' loses focus while empty.
        If TxtPesquisar.Text = "Pesquisar no Drive" Then
            TxtPesquisar.ForeColor = Color.Black
            TxtPesquisar.Text = ""
        End If
    End Sub

    Private Sub TxtPesquisar_LostFocus(sender As Object, e As EventArgs) Handles TxtPesquisar.LostFocus
        If TxtPesquisar.Text = "" Then
            TxtPesquisar.ForeColor = Color.Gray
            TxtPesquisar.Text = "Pesquisar no Drive"
        End If
    End Sub

    Private Sub CriarPastaAquiToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CriarPastaAquiToolStripMenuItem.Click
        btnCriarPasta.PerformClick()
    End Sub

    Private Sub TransferenciaDeArquivosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TransferenciaDeArquivosToolStripMenuItem.Click
        btnTransferir.PerformClick()
    End Sub

    ''' <summary>
    ''' Opens the folder that holds a search hit by decoding its column 5 path. Passing the search
    ''' text keeps the request in search mode, now rooted at that folder, so this button stays
    ''' visible. Errors such as no focused item are swallowed.
    ''' </summary>
    Private Sub BtnMostrarOrigem_Click(sender As Object, e As EventArgs) Handles BtnMostrarOrigem.Click
        Try
            Dim _WebId As String = ListView1.Items.Item(ListView1.FocusedItem.Index).SubItems(5).Text
            Dim PathOriginal As String = DecodeBase64(_WebId)
            LblPathPosicionado.Text = PathOriginal
            LblPastaAtual.Text = "Pasta atual: " & LblPathPosicionado.Text.Split("/").Last.ToUpper.Replace(PathOriginal, "ROOT")
            LblPastaAtual.Tag = PathOriginal
            ListarPastasSybevanCloud(ListView1, DecodeBase64(_WebId), Me, LblAguarde, Icones_48x48, TxtPesquisar.Text.Trim)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub TxtPesquisar_KeyDown(sender As Object, e As KeyEventArgs) Handles TxtPesquisar.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' SuppressKeyPress stops Enter from reaching the text box after starting the search.
            e.SuppressKeyPress = True
            ListarPastasSybevanCloud(ListView1, ChaveDeUsuarioSybevan, Me, LblAguarde, Icones_48x48, TxtPesquisar.Text.Trim)
        End If
    End Sub

    ''' <summary>
    ''' Uploads each dropped file in turn through TransferirArquivos. The first exception stops the
    ''' remaining files, is logged and appears in a popup. Finally reloads the current path whether
    ''' or not every upload finished.
    ''' </summary>
    Private Sub ListView1_DragDrop(sender As Object, e As DragEventArgs) Handles ListView1.DragDrop
        Dim fileList As String() = DirectCast(e.Data.GetData(DataFormats.FileDrop), String())

        Try
            ' A drop that carries no file list ends here, and the reload in Finally still runs.
            If IsNothing(fileList) Then Exit Sub
            For x As Integer = 0 To fileList.Count - 1

                Processando(Me, LblAguarde, "Processando " & fileList(x) & "... ", False)
                TransferirArquivos(fileList(x))
                Processando(Me, LblAguarde, "", True)
            Next
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow("Erro", ex.Message, "erro64x64")
        Finally
            ListarPastasSybevanCloud(ListView1, LblPathPosicionado.Text.Trim, Me, LblAguarde, Icones_48x48)
        End Try

    End Sub

    Private Sub ListView1_DragEnter(sender As Object, e As DragEventArgs) Handles ListView1.DragEnter
        ' Only file drops are accepted, and they are shown as a copy; DragOver refuses anything
        ' else.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub ListView1_DragOver(sender As Object, e As DragEventArgs) Handles ListView1.DragOver
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub BtnDesconectar_Click(sender As Object, e As EventArgs) Handles BtnDesconectar.Click

    End Sub

    Private Sub BtnFavoritos_Click(sender As Object, e As EventArgs) Handles BtnFavoritos.Click
        ' Removes this cloud from the favourites and hides the button only when saving succeeds.
        If SalvarFavoritosCloud("sybevan", "", "excluir") Then
            Popup.PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _Sucesso, "confirmar64x64")
            BtnFavoritos.Visible = False
        End If
    End Sub

    Private Sub MnuCriarPasta_Click(sender As Object, e As EventArgs) Handles MnuCriarPasta.Click
        btnCriarPasta.PerformClick()
    End Sub

    Private Sub BtnInicio_Click(sender As Object, e As EventArgs) Handles BtnInicio.Click
        ' Runs the home split button's main action, which resets to the account root.
        BtnHome.PerformButtonClick()
    End Sub

    Private Sub MnuTransferencia_Click(sender As Object, e As EventArgs) Handles MnuTransferencia.Click
        btnTransferir.PerformClick()
    End Sub

End Class
