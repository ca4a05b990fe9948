' Reads the stored Mega account credentials from the local database, logs in through
' MegaApiClient, and fills the form's ListView with the folders and files directly under a chosen
' node. The load handler puts the stored user and password into shared fields and enables Timer1
' only when both are present. ConectarMegaUpload then logs in, caches the whole node tree in the
' nodes field, shows quota figures and bars, and logs out. ListarPastasMega works only from that
' cached nodes collection, so it must run after a successful connection. Option Compare Text makes
' string comparisons with = in this file case-insensitive.
Option Compare Text

Imports CG.Web.MegaApiClient
Imports System.IO

Partial Public Class frmMegaUpload
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Captions come from the language file first; if either credential is empty the form shows an
    ''' error and closes, otherwise it applies the saved view mode and starts Timer1.
    ''' </summary>
    Private Sub FrmMegaUpload_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '------ Seleciona o renderer pra deixa-lo color boy, AHAHAHAHHAHAHHAHHAHAHAHAHHAHHA -----'
        ToolStrip1.Renderer = New OverrideControls.ToolStripOverride   'Deixa os itens color boy

        LblTotalQuota.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10012")
        LblUsedQuota.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10013")
        LblAvailableQuota.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10014")
        LblVersaoBeta.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10034")

        Dim conn As New OleDb.OleDbConnection(CONNECTION_STRING)
        Dim sqlInsert As String = ""
        Dim cmd As OleDb.OleDbCommand
        Dim reader As OleDb.OleDbDataReader

        conn.Open()

        'Pega o usuário e a senha da conta Mega
        sqlInsert = "SELECT * FROM nuvem WHERE ID = 5"
        cmd = New OleDb.OleDbCommand(sqlInsert, conn)
        reader = cmd.ExecuteReader()

        ' Only the row with ID 5 is queried; if several rows match, the last one read wins, and if
        ' none match, the shared credential fields keep whatever values they already held.
        While reader.Read()

            NomeDeUsuarioMega = IIf(IsDBNull(reader("usuario")) = True, "", reader("usuario").ToString())
            ' IIf evaluates both of its arguments, so DecryptData is called even when the password
            ' column is null.
            SenhaDeUsuarioMega = IIf(IsDBNull(reader("senha")) = True, "", Encriptacao.DecryptData(reader("senha").ToString()))

        End While

        reader.Close()
        cmd = Nothing
        conn.Close()

        If NomeDeUsuarioMega = "" Or SenhaDeUsuarioMega = "" Then
            MsgBox(LerArquivoXML(_IdiomaPadrao, "geral", "10028") & " Mega!", MsgBoxStyle.Critical, LerArquivoXML(_IdiomaPadrao, "geral", "10007"))
            Me.Close()
        Else

            ' The INI value is cast straight to the View enum, with 1 (View.Details) as the
            ' default; a stored 0, for example, gives LargeIcon and checks
            ' btnVisualizarIconesGrandes.
            Me.ListView1.View = CInt(ReadIni(ArquivoINI, "MegaUpload", "Visualização", 1))

            ' All four buttons are cleared first so that at most one ends up checked; a stored 4
            ' (View.Tile) matches no branch and leaves them all unchecked.
            btnVisualizarIconesGrandes.Checked = False
            btnVisualizarIconesPequenos.Checked = False
            btnVisualizarLista.Checked = False
            btnVisualizarDetalhes.Checked = False

            If Me.ListView1.View = View.Details Then
                btnVisualizarDetalhes.Checked = True
            ElseIf Me.ListView1.View = View.LargeIcon Then
                btnVisualizarIconesGrandes.Checked = True
            ElseIf Me.ListView1.View = View.SmallIcon Then
                btnVisualizarIconesPequenos.Checked = True
            ElseIf Me.ListView1.View = View.List Then
                btnVisualizarLista.Checked = True
            End If

            Timer1.Enabled = True

        End If

    End Sub

    Private Sub BtnDesconectar_Click(sender As Object, e As EventArgs) Handles BtnDesconectar.Click

        If client.IsLoggedIn Then
            client.Logout()
        End If

        'Limpar os itens do ToolStrip1 buzambada:
        If ToolStrip1.Items.Count > 1 Then
            ' Removing from the last index downward keeps the remaining indices stable; index 0 is
            ' never removed, so the first ToolStrip item survives a disconnect.
            For i As Integer = ToolStrip1.Items.Count - 1 To 1 Step -1
                ToolStrip1.Items.RemoveAt(i)
            Next
        End If

        'Desativa tudo
        BtnDesconectar.Enabled = False
        ToolStrip1.Enabled = False

        ListView1.Items.Clear()

    End Sub

    ''' <summary>
    ''' Returns True only when login, node fetch, quota display and listing all finish; any
    ''' exception is logged, the toolbar and disconnect button are disabled, and False is returned.
    ''' </summary>
    Private Function ConectarMegaUpload(Usuario As String, Senha As String) As Boolean

        ConectarMegaUpload = False

        Processando(Me, Me.lblAguarde, LerArquivoXML(_IdiomaPadrao, "geral", "10015"), False)
        BtnDesconectar.Enabled = True

        ' The shared credential fields take the new values before the login attempt, so they hold
        ' them even when login fails.
        NomeDeUsuarioMega = Usuario
        SenhaDeUsuarioMega = Senha

        Try

            client.Login(Usuario, Senha)
            ' The full node list is cached in the nodes field; ListarPastasMega filters this
            ' cache, which is why the listing still works after the Logout below.
            nodes = client.GetNodes()
            ' Single throws unless exactly one root node exists, which sends control to the Catch
            ' block.
            NoPai = nodes.Single(Function(n) n.Type = NodeType.Root)

            ' accountInfo is typed as Object, so TotalQuota and UsedQuota are resolved late, at
            ' run time.
            Dim accountInfo As Object = client.GetAccountInformation()

            Dim TotalQuota As Int64 = accountInfo.TotalQuota
            Dim UsedQuota As Int64 = accountInfo.UsedQuota
            Dim AvailableQuota As Int64 = (TotalQuota - UsedQuota)

            LblTotalQuota.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10012") & ": " & FormataSize(TotalQuota)
            LblUsedQuota.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10013") & ": " & FormataSize(UsedQuota)
            LblAvailableQuota.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10014") & ": " & FormataSize(AvailableQuota)

            LblRoot.Text = NoPai.Id
            lblPastaAtual.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10030")
            ' The Tag holds the id of the folder currently listed, here the root.
            lblPastaAtual.Tag = NoPai.Id



            LblSoNomePasta.Text = LerArquivoXML(_IdiomaPadrao, "geral", "10030")

            ListarPastasMega(Me.ListView1, NoPai.Id, Me, lblAguarde, Icones_48x48)

            client.Logout()

            ToolStrip1.Enabled = True


            'Porcentagens de cada pasta
            Dim TotalQuotaMax As Double = Val(TotalQuota)
            Dim UsedQuotaMax As Double = Val(UsedQuota)
            Dim AvailableQuotaMax As Double = Val(TotalQuota - UsedQuota)

            ' Definir Variáveis para guardar o Resultado das Porcentagens
            Dim Barra1Porc, Barra2Porc As Double

            ' Cálculo Para Determinar a Porcentagem de Cada Item no Controle
            Barra1Porc = UsedQuotaMax / TotalQuotaMax * 100
            ' Example: a total of 50 GB with 10 GB used gives Barra1Porc = 20 and Barra2Porc = 80;
            ' for a nonzero total the two always add up to 100.
            Barra2Porc = AvailableQuotaMax / TotalQuotaMax * 100

            'Valor máximo da barra
            Barra1.Maximum = 100
            Barra2.Maximum = 100

            'Valor da Barra
            Barra1.Value = Barra1Porc
            Barra2.Value = Barra2Porc


            Barra1.TextodaBarraForeColor = Brushes.Black
            Barra2.TextodaBarraForeColor = Brushes.Black

            Barra1.TextodaBarra = "Usado "
            Barra2.TextodaBarra = "Disponível "

            ConectarMegaUpload = True

            ' Processando is called with False at the start and with True on both the success path
            ' and the error path, so the waiting state set above is undone either way.
            Processando(Me, Me.lblAguarde, "", True)

        Catch ex As Exception

            Call ErrorLogs.Logerrors(ex)

            ToolStrip1.Enabled = False
            BtnDesconectar.Enabled = False

            ConectarMegaUpload = False

            Processando(Me, Me.lblAguarde, "", True)

            MsgBox(LerArquivoXML(_IdiomaPadrao, "geral", "10029"), MsgBoxStyle.Critical, LerArquivoXML(_IdiomaPadrao, "geral", "10007"))

        End Try

    End Function

    ''' <summary>
    ''' Adds each child of NoPai to TreeView1 at the top level instead of nesting it, and shows
    ''' depth by prefixing level tab characters, so a node at level 2 starts with two tabs. Each
    ''' call rescans the whole nodes sequence, so a deep tree costs one full scan per node.
    ''' </summary>
    Private Sub DisplayNodesRecursive(nodes As IEnumerable(Of INode), NoPai As INode, Optional level As Integer = 0)

        Dim filteredNodes = nodes.Where(Function(n) n.ParentId = NoPai.Id)

        For Each node In filteredNodes
            Try
                Dim str As String = String.Format("{0} - {1} bytes - {2}", node.Name, node.Size, node.CreationDate)

                Dim newTn As TreeNode
                ' Directories are tagged D and use image 0; files are tagged F, get a marker
                ' prefix and take an icon from CodigoImagem. Both recurse, and for a file the
                ' filter simply finds no children.
                If node.Type = NodeType.Directory Then
                    newTn = TreeView1.Nodes.Add(str.PadLeft(str.Length + level, Chr(9)))
                    newTn.Tag = "D"
                    newTn.Name = node.Id

                    newTn.ImageIndex = 0
                    newTn.SelectedImageIndex = 0
                    DisplayNodesRecursive(nodes, node, level + 1)
                Else
                    newTn = TreeView1.Nodes.Add("        > " & str.PadLeft(str.Length + level, Chr(9)))
                    newTn.Tag = "F"
                    newTn.Name = node.Id

                    Dim IconeArquivo As Integer
                    IconeArquivo = CodigoImagem(PegaExtensao(node.Name))

                    newTn.ImageIndex = IconeArquivo
                    newTn.SelectedImageIndex = IconeArquivo

                    DisplayNodesRecursive(nodes, node, level + 1)
                End If
            Catch ex As Exception
                Call ErrorLogs.Logerrors(ex)
            End Try
        Next

    End Sub

    ''' <summary>
    ''' Refills Lista with the direct children of Origem taken from the cached nodes field and
    ''' splits them into a folder group and a file group. Each item's Tag holds the node id and its
    ''' Name is "folder" or "file", so handlers can tell the two apart.
    ''' </summary>
    Public Sub ListarPastasMega(ByRef Lista As ListView, Origem As String, Fomulario As Form, Aguarde As ToolStripStatusLabel, ListaIcones As ImageList)

        Processando(Me, Me.lblAguarde, LerArquivoXML(_IdiomaPadrao, "geral", "10015"), False)

        Lista.Items.Clear()
        Lista.Groups.Clear()

        'Adiciona os grupos
        Lista.Groups.Add(LerArquivoXML(_IdiomaPadrao, "geral", "10032"), LerArquivoXML(_IdiomaPadrao, "geral", "10032"))
        Lista.Groups.Add(LerArquivoXML(_IdiomaPadrao, "geral", "10033"), LerArquivoXML(_IdiomaPadrao, "geral", "10033"))

        Dim filteredNodes = nodes.Where(Function(n) n.ParentId = Origem)

        Dim FileModified As String = ""
        Dim FileSizeSTR As String = ""

        Dim FileSize As Long = 0

        Dim folders As Integer = 0
        Dim files As Integer = 0

        For Each node In filteredNodes

            ' A failure on one node is logged and the loop goes on, so only that item is missing
            ' from the list.
            Try

                Dim descricao As String = ""

                FileSize = 0

                folders = 0
                files = 0

                Dim itm As ListViewItem
                ' 6 is the fallback index; folders use image index 70 instead, and files take
                ' their index from GetExtensao.
                Dim ImagemIndice As Integer = 6

                Dim Link As String = ""

                ' Assigning the date to a String formats it with the current culture.
                FileModified = node.CreationDate
                FileSize = node.Size

                descricao = String.Format("{0} - {1} bytes - {2}", node.Name, FormataSize(FileSize), node.CreationDate)

                If node.Type = NodeType.Directory Then
                    folders += 1

                    Dim Grupo As ListViewGroup = Lista.Groups(LerArquivoXML(_IdiomaPadrao, "geral", "10032"))

                    'Insere os itens no listview
                    itm = Lista.Items.Add(node.Name, 70)
                    itm.ToolTipText = LerArquivoXML(_IdiomaPadrao, "geral", "10032") & ": " & descricao
                    itm.Tag = node.Id
                    itm.Name = "folder"
                    itm.Group = Grupo

                    Link = "https://mega.nz/fm/" & node.Id

                    ' SubItems are added in a fixed order (type, date, size, link), which has to
                    ' match the ListView's column order.
                    itm.SubItems.Add(LerArquivoXML(_IdiomaPadrao, "geral", "10032")) 'Tipo

                    If IsNothing(FileModified) Then
                        itm.SubItems.Add("") 'Data created
                    Else
                        itm.SubItems.Add(FileModified) 'Last modified
                    End If

                    If IsNothing(FileSize) Then
                        itm.SubItems.Add("")
                    Else
                        itm.SubItems.Add(FormataSize(FileSize)) 'Tamanho
                    End If

                    If IsNothing(Link) Then
                        itm.SubItems.Add("")
                    Else
                        itm.SubItems.Add(Link) 'link
                    End If

                Else
                    files += 1

                    Dim Grupo As ListViewGroup = Lista.Groups(LerArquivoXML(_IdiomaPadrao, "geral", "10033"))

                    ImagemIndice = GetExtensao(ListaIcones, node.Name, Path.GetExtension(node.Name), "")

                    itm = Lista.Items.Add(node.Name, ImagemIndice)
                    itm.ToolTipText = LerArquivoXML(_IdiomaPadrao, "geral", "10033") & ": " & node.Name & " - " & FormataSize(FileSize) & " - " & node.CreationDate
                    itm.Tag = node.Id
                    itm.Name = "file"
                    itm.Group = Grupo

                    itm.SubItems.Add(LerArquivoXML(_IdiomaPadrao, "geral", "10033"))

                    ' The link is the node id appended to the Mega web file-manager address.
                    Link = "https://mega.nz/fm/" & node.Id

                    If IsNothing(FileModified) Then
                        itm.SubItems.Add("") 'Last modified
                    Else
                        itm.SubItems.Add(FileModified) 'Last modified
                    End If

                    If IsNothing(FileSize) Then
                        itm.SubItems.Add("")
                    Else
                        itm.SubItems.Add(FormataSize(FileSize)) 'Tamanho
                    End If

                    If IsNothing(Link) Then
                        itm.SubItems.Add("")
                    Else
                        itm.SubItems.Add(Link) 'link
                    End If
                End If

            Catch ex As Exception
                'Fonte de inspiração linha 206: https://social.msdn.microsoft.com/Forums/es-ES/49c2ec70-8db1-495f-9e23-325e2b3ca04b/buscar-un-archivo-en-un-directorio-imagen-y-mostrar-su-imagen?forum=vbes

                Call ErrorLogs.Logerrors(ex)
            End Try
        Next

        Processando(Me, Me.lblAguarde, "", True)

    End Sub

    ''' <summary>
    ''' Returns the extension with its leading dot, so "relatorio.PDF" gives ".PDF"; a name without
    ''' an extension gives an empty string.
    ''' </summary>
    Public Function PegaExtensao(Arquivo As String) As Object

        Return Path.GetExtension(Arquivo)

    End Function

    ''' <summary>
    ''' Mid from position 2 drops the leading dot of the lowercased extension, so ".PDF" becomes
    ''' "pdf". The first key in ImageList1 that contains that text wins, and 74 is returned when
    ''' none does. String.Contains is ordinal and ignores Option Compare Text, so only keys in
    ''' lowercase can match. An empty extension matches the first key, because every string contains
    ''' the empty string.
    ''' </summary>
    Public Function CodigoImagem(MinhaImagem As String) As Object

        CodigoImagem = 74

        Dim indice As Integer = 0

        For Each itm In ImageList1.Images.Keys

            If itm.Contains(Mid(MinhaImagem.ToLower, 2, 100).Trim) Then

                CodigoImagem = indice
                Exit For

            End If

            indice = indice + 1
        Next

    End Function

End Class
