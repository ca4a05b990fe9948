' Shows the Drive folder tree so the user can pick a destination folder and confirm it with OK.
' Credentials are obtained once, when the form is created, and each load or double-click opens a
' new service from them. ListarArvore is given a tree node and the ID to list under, starting from
' "root". The selected node's Tag holds the folder ID, which is also shown in lblArquivo.
Imports Google.Apis.Auth.OAuth2
Imports Google.Apis.Drive.v3

Public Class FrmMover

    ''' <summary>
    ''' Field initializers run before the constructor body, so authentication happens as soon as the
    ''' form is constructed, before Load.
    ''' </summary>
    Dim Credenciais = FuncoesGoogle.Autenticar()
    Sub New()

        ' Esta chamada é exigida pelo designer.
        InitializeComponent()

    End Sub
    Private Sub FrmMover_Load(sender As Object, e As EventArgs) Handles Me.Load

        TreeView1.UseWaitCursor = True
        TreeView1.Cursor = Cursors.WaitCursor
        ' After the clear, the "root" node is Nodes(0), which the ListarArvore call below relies
        ' on.
        TreeView1.Nodes.Clear()

        Using service = FuncoesGoogle.AbrirServico(Credenciais)

            Dim KeyText As String = "root"
            Dim N As TreeNode = TreeView1.Nodes.Add(KeyText)
            ' Name and Tag both hold the key: the double-click handler's Find searches by Name,
            ' and it passes Tag as the ID to list.
            N.Tag = KeyText
            N.Name = KeyText
            FuncoesGoogle.ListarArvore(service, TreeView1.Nodes(0), "root", Me)

        End Using

        TreeView1.Cursor = Cursors.Default
        TreeView1.UseWaitCursor = False

    End Sub

    Private Sub TreeView1_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseDoubleClick

        Try

            Using service = FuncoesGoogle.AbrirServico(Credenciais)

                ' Find matches node Name at every level; with no match t(0) throws and the
                ' Catch shows the message.
                Dim t() As TreeNode = TreeView1.Nodes.Find(e.Node.Tag, True)
                lblArquivo.Text = e.Node.Tag
                ' Clearing first stops a repeated double-click from adding the same children
                ' twice.
                t(0).Nodes.Clear()
                FuncoesGoogle.ListarArvore(service, t(0), e.Node.Tag, Me)

            End Using

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub BtnMover_Click(sender As Object, e As EventArgs) Handles btnMover.Click

        If TreeView1.Nodes.Count > 0 Then

            Dim IDPasta As String = CType(TreeView1.SelectedNode.Tag, String)
            lblArquivo.Text = IDPasta
            ' Setting DialogResult closes a form shown with ShowDialog and returns OK to the
            ' caller.
            DialogResult = DialogResult.OK

        End If

    End Sub

    Private Sub TreeView1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TreeView1.AfterSelect

        If TreeView1.Nodes.Count > 0 Then

            Dim IDPasta As String = CType(TreeView1.SelectedNode.Tag, String)
            Dim Texto As String = TreeView1.SelectedNode.Text
            lblArquivo.Text = IDPasta
            lblNome.Text = Texto

        End If
    End Sub
End Class
