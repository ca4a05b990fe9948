Option Compare Text

Imports System.IO
Imports System.Net
Imports System.Xml
Imports SYBEVAN.bancodedados
Imports SYBEVAN.Funcoes
Imports SYBEVAN.SybevanCloudFuncoes
Imports SYBEVAN.TraduzirXML

Public Class FrmSybevanMover

    ''' <summary>
    ''' Starts the tree at the account's root. The Root label and its Tag take
    ''' ChaveDeUsuarioSybevan, the same key the listing below puts on the Root node. Any failure is
    ''' only logged here, including one the listing rethrows.
    ''' </summary>
    Private Sub FrmSybevanMover_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            lblArquivo.Text = "Root"
            'Id PAI raiz da gcrcloud é CHAVEDEUSUARIO
            lblArquivo.Tag = ChaveDeUsuarioSybevan
            ListarPastasSybevanCloudArvore(TreeView1, lblArquivo.Tag, Me, LblMensagem, ImageList1)

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub

#Region "Listar Pastas Cloud"

    ''' <summary>
    ''' Rebuilds the whole tree from one listing of Origem. The tree is cleared and a single Root
    ''' node tagged with the user key is added. Every returned folder becomes a direct child of
    ''' Root, so deeper levels appear only after a double-click fills them in.
    ''' </summary>
    Private Sub ListarPastasSybevanCloudArvore(ByRef Lista As TreeView, Origem As String, Fomulario As Form, Aguarde As ToolStripStatusLabel, ListaIcones As ImageList)


        ' Processando gets a message read from the language file and False here. The Finally
        ' always calls it again with an empty text and True, so the pairing holds even when the
        ' request fails.
        Processando(Me, LblMensagem, LerArquivoXML(_IdiomaPadrao, "geral", "10015"), False)

        Dim acao As String = "bGlzdGFycGFzdGFz"

        ' Every query value except the action is Base64-encoded. k carries the folder key to list,
        ' so the same request serves the root and any subfolder.
        Dim URL As String = WebLinkSecure & "a=" & acao & "&k=" & Funcoes.EncodeBase64(Origem) & "&e=" & EncodeBase64(NomeDeUsuarioSybevan) & "&s=" & EncodeBase64(SenhaDeUsuarioSybevan)


        Try
            Dim ArquivoRequisicao As HttpWebRequest = DirectCast(WebRequest.Create(URL), HttpWebRequest)
            Dim ArquivoResposta As HttpWebResponse = DirectCast(ArquivoRequisicao.GetResponse(), HttpWebResponse)


            ' GetResponse already throws a WebException for error statuses such as 404 or 500. The
            ' Else branch is therefore reached only by other non-200 replies such as 204, and both
            ' paths end in the Catch.
            If ArquivoResposta.StatusCode = HttpStatusCode.OK Then

                Dim receiveStream As Stream = ArquivoResposta.GetResponseStream()

                Dim readStream As New StreamReader(receiveStream)

                Dim XML As String = readStream.ReadToEnd()

                Dim XMLDOC = New XmlDocument()

                XMLDOC.LoadXml(XML)

                ' Each xml/ff element describes one folder. If an f, e, u or v child is missing,
                ' SelectSingleNode returns Nothing and reading it throws, which aborts the whole
                ' listing.
                Dim RootNodes = XMLDOC.SelectNodes("xml/ff")

                Lista.BeginUpdate()

                ' Clearing happens before any folder is read, so an empty reply still leaves the
                ' tree with just the Root node.
                Lista.Nodes.Clear()

                Dim ParentNode = Lista.Nodes.Add("Root")

                ParentNode.Tag = ChaveDeUsuarioSybevan
                ParentNode.ImageIndex = 0

                If RootNodes.Count > 0 Then

                    For Each RootNode As XmlNode In RootNodes

                        Dim IdPasta As String = DecodeBase64(RootNode.SelectSingleNode("f").InnerText)
                        Dim TituloPasta As String = DecodeBase64(RootNode.SelectSingleNode("e").InnerText)
                        Dim NumArquivos As String = RootNode.SelectSingleNode("u").InnerText
                        Dim IdPastaPai As String = RootNode.SelectSingleNode("v").InnerText

                        ' The node key and Tag are the raw v text, while the shown text is the
                        ' decoded f value. The Tag stays Base64, which is why the double-click
                        ' handler decodes it before asking for that folder's children.
                        Dim Node = ParentNode.Nodes.Add(IdPastaPai, IdPasta, 1, 1)
                        Node.Tag = IdPastaPai

                    Next

                End If

                ArquivoResposta.Close()

                ArquivoRequisicao = Nothing

                Lista.ExpandAll()

                Lista.EndUpdate()

            Else
                Throw New Exception("Could not retrieve document from the URL, response code: " & ArquivoResposta.StatusCode)
            End If


        Catch ex As Exception
            ' The error is logged here and then rethrown, so callers see it as well. The Load
            ' handler logs it a second time, and the double-click handler shows its message.
            ErrorLogs.Logerrors(ex)
            Throw
        Finally
            Processando(Me, LblMensagem, "", True)
        End Try


    End Sub


    ''' <summary>
    ''' Uses the same request and parsing as the full listing, but adds the folders under the given
    ''' node instead of under a new Root. Each double-click adds one more level to the tree.
    ''' </summary>
    Private Sub ListarPastasSybevanCloudArvoreFilho(ByRef NoPai As TreeNode, Origem As String, Fomulario As Form, Aguarde As ToolStripStatusLabel, ListaIcones As ImageList)


        Processando(Me, LblMensagem, LerArquivoXML(_IdiomaPadrao, "geral", "10015"), False)

        Dim acao As String = "bGlzdGFycGFzdGFz"

        Dim URL As String = WebLinkSecure & "a=" & acao & "&k=" & Funcoes.EncodeBase64(Origem) & "&e=" & EncodeBase64(NomeDeUsuarioSybevan) & "&s=" & EncodeBase64(SenhaDeUsuarioSybevan)


        Try
            Dim ArquivoRequisicao As HttpWebRequest = DirectCast(WebRequest.Create(URL), HttpWebRequest)
            Dim ArquivoResposta As HttpWebResponse = DirectCast(ArquivoRequisicao.GetResponse(), HttpWebResponse)


            If ArquivoResposta.StatusCode = HttpStatusCode.OK Then

                Dim receiveStream As Stream = ArquivoResposta.GetResponseStream()

                Dim readStream As New StreamReader(receiveStream)

                Dim XML As String = readStream.ReadToEnd()

                Dim XMLDOC = New XmlDocument()

                XMLDOC.LoadXml(XML)

                Dim RootNodes = XMLDOC.SelectNodes("xml/ff")

                ' Children are replaced only when the reply has at least one folder. An empty
                ' reply keeps whatever nodes NoPai already had.
                If RootNodes.Count > 0 Then

                    NoPai.Nodes.Clear()

                    For Each RootNode As XmlNode In RootNodes

                        Dim IdPasta As String = DecodeBase64(RootNode.SelectSingleNode("f").InnerText)
                        Dim TituloPasta As String = DecodeBase64(RootNode.SelectSingleNode("e").InnerText)
                        Dim NumArquivos As String = RootNode.SelectSingleNode("u").InnerText
                        Dim IdPastaPai As String = RootNode.SelectSingleNode("v").InnerText

                        Dim Node = NoPai.Nodes.Add(IdPastaPai, IdPasta, 1, 1)
                        Node.Tag = IdPastaPai

                    Next

                End If

                ArquivoResposta.Close()

                ArquivoRequisicao = Nothing

                NoPai.ExpandAll()

            Else
                Throw New Exception("Could not retrieve document from the URL, response code: " & ArquivoResposta.StatusCode)
            End If


        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Throw
        Finally
            Processando(Me, LblMensagem, "", True)
        End Try


    End Sub

    ''' <summary>
    ''' Accepts the selected folder as the destination. lblArquivo.Text is switched from the display
    ''' name set on selection to the node Tag, and the form closes with DialogResult.OK.
    ''' </summary>
    Private Sub BtnMover_Click(sender As Object, e As EventArgs) Handles btnMover.Click
        If TreeView1.Nodes.Count > 0 AndAlso TreeView1.SelectedNode IsNot Nothing Then

            Dim Tag As String = TreeView1.SelectedNode.Tag

            ' Under Option Compare Text this comparison ignores case. A Tag that differs from
            ' LblOrigem.Text only in letter case is still refused.
            If (Tag = LblOrigem.Text) = True Then

                MsgBox("Não é possível transferir o mesmo arquivo/pasta para o mesmo local, selecione outro local de destino.", MsgBoxStyle.Critical, "Atenção")

                Exit Sub

            End If

            lblArquivo.Text = Tag
            Me.DialogResult = DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Keeps lblNome and lblArquivo showing the selected node's text, with lblArquivo.Tag holding
    ''' its key, until the move button or a double-click overwrites them.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect
        If TreeView1.Nodes.Count > 0 Then

            Dim Tag As String = TreeView1.SelectedNode.Tag
            Dim Text As String = TreeView1.SelectedNode.Text

            lblNome.Text = Text
            lblArquivo.Text = Text

            lblArquivo.Tag = Tag
        End If
    End Sub


    Private Sub TreeView1_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick


        Try


            lblArquivo.Text = e.Node.Text

            Dim Pai() As TreeNode = TreeView1.Nodes.Find(lblArquivo.Text, True)

            Processando(Me, LblMensagem, "Processando " & lblArquivo.Text & "...", False)

            ' The text test is case-insensitive under Option Compare Text. The Root node reloads
            ' the whole tree with its plain user key. Any other node's Base64 Tag is decoded
            ' first, because the listing encodes k again.
            If lblArquivo.Text = "Root" Then

                lblArquivo.Tag = e.Node.Tag

                ListarPastasSybevanCloudArvore(TreeView1, lblArquivo.Tag, Me, LblMensagem, ImageList1)

            Else

                lblArquivo.Tag = Funcoes.DecodeBase64(e.Node.Tag)

                ListarPastasSybevanCloudArvoreFilho(e.Node, lblArquivo.Tag, Me, LblMensagem, ImageList1)

            End If


        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            MsgBox(ex.Message)
        Finally
            Processando(Me, LblMensagem, "", True)
        End Try
    End Sub

    ''' <summary>
    ''' Icon indexes follow node state: 0 for the top-level Root, 2 while a folder is being
    ''' expanded, and 1 after collapse. Index 1 is also the one folders get when first added.
    ''' </summary>
    Private Sub TreeView1_BeforeExpand(sender As Object, e As TreeViewCancelEventArgs) Handles TreeView1.BeforeExpand

        If e.Node.Level = 0 Then
            e.Node.ImageIndex = 0
            e.Node.SelectedImageIndex = 0

        Else
            e.Node.ImageIndex = 2
            e.Node.SelectedImageIndex = 2
        End If
    End Sub

    Private Sub TreeView1_AfterCollapse(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterCollapse

    End Sub

    Private Sub TreeView1_BeforeCollapse(sender As Object, e As TreeViewCancelEventArgs) Handles TreeView1.BeforeCollapse

        If e.Node.Level = 0 Then
            e.Node.ImageIndex = 0
            e.Node.SelectedImageIndex = 0

        Else
            e.Node.ImageIndex = 1
            e.Node.SelectedImageIndex = 1
        End If
    End Sub

#End Region

End Class
