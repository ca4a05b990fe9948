' Lets the user pick a destination folder in a MEGA account. On load it logs in, fetches every
' node once, shows the root's direct subfolders in the TreeView, and logs out. Double-clicking a
' folder logs in again, refetches all nodes and rebuilds that folder's children, so the tree grows
' one level per double-click. Each tree node stores the remote id in Tag and Name, and the move
' button returns the chosen id through lblArquivo with DialogResult.OK. Option Compare Text makes
' = string comparisons case-insensitive.
Option Compare Text

Imports System.Windows.Forms
Imports CG.Web.MegaApiClient

Public Class FrmMegaMover
    ''' <summary>
    ''' A single client is reused for every login and logout cycle on this form.
    ''' </summary>
    Dim client = New MegaApiClient
    Dim nodes As IEnumerable(Of INode)
    ''' <summary>
    ''' Holds the remote node whose children are being listed, and is overwritten on load and on
    ''' each double-click.
    ''' </summary>
    Dim NoPai As INode

    Private Sub FrmMegaMover_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        FuncoesMega.Processando(Me, LblMensagem, "Processando...", False)

        TreeView1.Nodes.Clear()

        client.Login(bancodedados.NomeDeUsuarioMega, bancodedados.SenhaDeUsuarioMega)

        ' GetNodes returns the whole account's node list, and the tree is filtered from it in
        ' memory; Single below throws unless exactly one Root node exists.
        nodes = client.GetNodes()

        ' Get the main/root node(s)
        NoPai = nodes.Single(Function(n) n.Type = NodeType.Root)

        ' Add the root node.
        Dim noRaiz = TreeView1.Nodes.Add("Início")
        ' The id goes in Tag, which selection handlers read back, and in Name, which Nodes.Find
        ' matches.
        noRaiz.Tag = NoPai.Id
        noRaiz.Name = NoPai.Id

        ' Only one level is listed here, the root's direct subfolders, because the function does
        ' not call itself.
        Call DisplayNodesRecursive(nodes, NoPai, TreeView1.Nodes(0), 0)

        client.Logout()

        FuncoesMega.Processando(Me, LblMensagem, "", True)

        TreeView1.Nodes(0).Expand()


    End Sub

#Region "Nodes"

#Region "DisplayNodesRecursive"
    ''' <summary>
    ''' Gets the sub-folders of the given node and adds them to the folder TreeView.
    ''' </summary>
    Private Function DisplayNodesRecursive(ByVal nodes As IEnumerable(Of INode), ByVal NoPai As INode, ByVal parentNode As TreeNode, Optional ByVal level As Integer = 0) As Integer

        ' Counts only the directories added, so the double-click handler can decide whether to
        ' expand.
        Dim NroSubPastas = 0

        ' Get the child node(s).
        For Each node In nodes.Where(Function(x) x.ParentId = NoPai.Id)

            ' Each child gets its own Try, so a failing entry is logged and skipped while the loop
            ' continues.
            Try

                Dim Itens As String = $"{node.Name} - {node.Size} bytes - {node.CreationDate}"

                ' Files are skipped, so only folders become tree nodes.
                If node.Type = NodeType.Directory Then

                    'Adicionamos Para Subpasta
                    Dim ChildNode As TreeNode = Nothing

                    Dim Nome As String = String.Empty
                    Nome = node.Name

                    ChildNode = parentNode.Nodes.Add(Nome)
                        ChildNode.Tag = node.Id
                        ChildNode.Name = node.Id
                    NroSubPastas += 1

                    FuncoesMega.Processando(Me, LblMensagem, "Processando " & Nome & "...", False)

                End If

            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
            Finally
                ' Runs after every child, so each folder's progress text is cleared right after it
                ' is shown.
                FuncoesMega.Processando(Me, LblMensagem, "", True)
            End Try

        Next

        ' For example, three folders and two files under the parent return 3.
        Return NroSubPastas

    End Function

#End Region

#End Region

    Private Sub BtnMover_Click(sender As Object, e As EventArgs) Handles btnMover.Click

        If TreeView1.Nodes.Count > 0 Then

            ' Tag holds the remote folder id set when the tree was filled.
            Dim IdPastaDestino = CType(TreeView1.SelectedNode.Tag, String)

            ' A destination equal to the origin id is refused, and the form stays open.
            If IdPastaDestino = LblIdOrigem.Text Then

                MsgBox("Não é possível transferir o mesmo arquivo/pasta para o mesmo local, selecione outro local de destino.", MsgBoxStyle.Critical, "Atenção")

            Else
                ' The chosen id is left in lblArquivo, where it can be read after the dialog
                ' closes with OK.
                lblArquivo.Text = IdPastaDestino

                DialogResult = DialogResult.OK
                Close()

            End If

        End If

    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect

        If TreeView1.Nodes.Count > 0 Then

            ' Shows the selected folder's id and visible name in the two labels.
            Dim Id = CType(TreeView1.SelectedNode.Tag, String)
            Dim Nome = TreeView1.SelectedNode.Text

            lblArquivo.Text = Id
            lblNome.Text = Nome


        End If


    End Sub

    Private Sub TreeView1_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick

        Try

            ' Find matches Name, which holds the id, across the whole tree, so element 0 is the
            ' clicked node itself.
            Dim childNodes() As TreeNode = TreeView1.Nodes.Find(CType(e.Node.Tag, String), True)
            lblArquivo.Text = e.Node.Text


            FuncoesMega.Processando(Me, LblMensagem, "Processando " & e.Node.Text & "...", False)

            client.Login(bancodedados.NomeDeUsuarioMega, bancodedados.SenhaDeUsuarioMega)
            nodes = client.GetNodes()
            ' Single throws if no node has the clicked id, and the Catch below handles it.
            NoPai = nodes.Single(Function(n) n.Id = e.Node.Tag)

            ' The old children are cleared first, so repeated double-clicks do not add duplicate
            ' entries.
            childNodes(0).Nodes.Clear()
            Dim SubPasta = DisplayNodesRecursive(nodes, NoPai, childNodes(0), 0)

            If SubPasta > 0 Then
                childNodes(0).Expand()
            End If

            client.Logout()


        Catch ex As Exception

            ErrorLogs.Logerrors(ex)

            ' Logs out only if the failure happened after login succeeded.
            If client.IsLoggedIn Then
                client.Logout()
            End If

            MsgBox(ex.Message)

        Finally


            FuncoesMega.Processando(Me, LblMensagem, "", True)

        End Try


    End Sub
End Class
