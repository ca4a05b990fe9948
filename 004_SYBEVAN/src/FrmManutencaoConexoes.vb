' Maintains connection groups and the equipment in them (computers, printers, devices), read from
' and soft-deleted in an OleDb database through CONNECTION_STRING. The form runs in two modes kept
' in CodigoGrupo: 0 lists the groups as large icons with each subgroup placed after its parent,
' and a group id lists that group's equipment in a checkable, owner-drawn details view.
' Double-click or Enter opens a group; Back, Escape or a close request return to the list.
' Editing, adding, moving, deleting and marking favorites open modal forms or run updates, and a
' successful result reloads the current view. Item tags hold a bare group id in group mode and
' "TYPE#id" in item mode, and the handlers take the id after "#". Option Compare Text makes = and
' <> on strings case-insensitive throughout the file.
Option Compare Text

Imports System.Data.OleDb

Public Class FrmManutencaoConexoes

    ''' <summary>
    ''' Zero means the group list is shown. VisualizarGruposItens sets it to the opened group's id
    ''' and VisualizarGrupos resets it. SelecionarGrupo, AfterLabelEdit, ItemSelectionChanged and
    ''' FormClosing branch on it.
    ''' </summary>
    Dim CodigoGrupo As Integer = 0 'Codigo do Grupo Atual
    ''' <summary>
    ''' Id of the group opened through SelecionarGrupo, and 0 again after VisualizarGrupos.
    ''' BtnExcluir_Click uses 0 to delete the focused group and any other value to soft-delete the
    ''' checked equipment.
    ''' </summary>
    Dim GrupoSelecionado As Integer = 0
    ''' <summary>
    ''' Item text captured by ListView1_BeforeLabelEdit when an in-place rename starts.
    ''' </summary>
    Dim LvNomeAnterior As String = ""

    ''' <summary>
    ''' Sets the custom toolbar renderer and the translated texts, attaches the image lists, and
    ''' opens the form in group mode.
    ''' </summary>
    Private Sub FrmManutencaoConexoes_Load(sender As Object, e As EventArgs) Handles Me.Load

        ToolStrip1.Renderer = New OverrideControls.ToolStripOverride
        ToolStrip2.Renderer = New OverrideControls.ToolStripOverride

        'Traduzir os textos do formulario
        TraduzirXML.TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "ManutencaoConexoes", Me)
        TraduzirXML.TraduzirMenuToolStrip(Idiomas._IdiomaPadrao, "ManutencaoConexoes", Me, ToolStrip1)
        TraduzirXML.TraduzirMenuToolStripDropDownButton(Idiomas._IdiomaPadrao, "ManutencaoConexoes", Me, ToolStripDropDownButton1)

        ' ImageIndex values are always looked up in ListaImagens24x24, but the group view shows
        ' LargeImageList. The two lists must therefore hold the same images at the same positions.
        ListView1.LargeImageList = ListaImagens64x64
        ListView1.SmallImageList = ListaImagens24x24

        VisualizarGrupos()

    End Sub

    ''' <summary>
    ''' Rebuilds the group list and puts every piece of mode state back to group mode. It is called
    ''' on load, by Back, by Escape, by a close request in item mode and after group dialogs return
    ''' OK.
    ''' </summary>
    Private Sub VisualizarGrupos()

        Me.Cursor = Cursors.WaitCursor
        Me.UseWaitCursor = True

        Dim BancoTemp As New OleDbConnection(CONNECTION_STRING)

        Dim SqlTemp As String = ""
        Dim dr As OleDbDataReader = Nothing

        ' These resets are what the rest of the form reads as group mode: CodigoGrupo 0,
        ' GrupoSelecionado 0, an empty label text (checked by BtnEditar and ItemChecked) and a
        ' label Tag of 0.
        GrupoSelecionado = 0
        LblNomeGrupo.Text = ""
        LblNomeGrupo.Image = Nothing
        LblNomeGrupo.Tag = 0
        CodigoGrupo = 0
        BtnVoltar.Enabled = False

        'Ativar os Botões da Barra de Menu
        GrupoToolStripMenuItem.Enabled = True
        ' Equipment can only be added inside an open group, so these menus stay off here.
        ' Favorites and Move need checked items, which this view does not offer.
        ComputadoresToolStripMenuItem.Enabled = False
        ImpressorasToolStripMenuItem.Enabled = False
        DispositivosToolStripMenuItem.Enabled = False
        BtnFavoritos.Enabled = False
        BtnMover.Enabled = False

        Try

            ' Group mode uses plain large icons with no checkboxes and no owner drawing, so the
            ' Draw* handlers and the select-all header play no part here.
            ListView1.Items.Clear()
            ListView1.View = View.LargeIcon
            ListView1.CheckBoxes = False
            ListView1.OwnerDraw = False

            BancoTemp.Open()

            ' Rows flagged D_E_L_E_T_='S' by a soft delete are left out. Ordering by id sets the
            ' order of the top-level groups and of the subgroups under each one.
            SqlTemp = "SELECT * FROM grupos WHERE D_E_L_E_T_='N'  order by id, grupoprincipal"

            Dim cmd As New OleDbCommand(SqlTemp, BancoTemp)
            dr = cmd.ExecuteReader

            ' The reader is first drained into top-level groups and subgroups, so the connection
            ' is closed before any list item is created.
            Dim ListaGrupos As New List(Of Dictionary(Of String, String))
            Dim SubGrupos As New List(Of Dictionary(Of String, String))

            While dr.Read

                Dim IDGrupo As String = dr.Item("id").ToString
                Dim Tipo As String = dr.Item("tipo").ToString
                Dim Titulo As String = dr.Item("titulo").ToString
                Dim GrupoPrincipal As String = dr.Item("grupoprincipal").ToString

                ' Groups of type clouddriveapp or editorsql are never listed. The comparison is on
                ' the lower-cased type and is case-insensitive anyway.
                If Not Tipo.ToLower = "clouddriveapp" AndAlso Not Tipo.ToLower = "editorsql" Then 'Não incluir na lista o tipo clouddrive

                    Dim StrTemp As String = ""

                    ' An empty or "0" grupoprincipal marks a top-level group. Any other value is
                    ' taken as the id of its parent.
                    If GrupoPrincipal = "" Or GrupoPrincipal = "0" Then
                        ListaGrupos.Add(New Dictionary(Of String, String) From {{"IDGrupo", IDGrupo}, {"Tipo", Tipo}, {"Titulo", Titulo & StrTemp}, {"GrupoPrincipal", GrupoPrincipal}})
                    Else
                        SubGrupos.Add(New Dictionary(Of String, String) From {{"IDGrupo", IDGrupo}, {"Tipo", Tipo}, {"Titulo", Titulo & StrTemp}, {"GrupoPrincipal", GrupoPrincipal}})
                    End If

                End If 'Fim da condicao se o Tipo do Grupo não for Clouddrive

            End While

            dr.Close()
            BancoTemp.Close()

            ' Each top-level group is added in bold black, followed by every subgroup whose
            ' GrupoPrincipal equals its id, in regular dark red. Example: ids 1 (parent 0), 2
            ' (parent 0) and 3 (parent 1) are listed as 1, 3, 2. A subgroup whose parent is not a
            ' top-level row is not listed.
            For Each Conteudo In ListaGrupos

                Dim CodigoGrupoPrincipal As String = Conteudo.Item("IDGrupo")
                Dim Tipo As String = Conteudo.Item("Tipo")
                Dim Titulo As String = Conteudo.Item("Titulo")
                Dim GrupoPrincipal As String = Conteudo.Item("GrupoPrincipal")

                Dim ForeColor As Color = Color.Black
                Dim TextColor As Color = Color.White

                Dim lvw As ListViewItem = Nothing

                lvw = New Global.System.Windows.Forms.ListViewItem()
                ' Shown as "#id<id> - <title>". The Tag keeps only the id string, which
                ' SelecionarGrupo, BtnEditar_Click, BtnExcluir_Click and AfterLabelEdit use as the
                ' group code.
                lvw.Text = "#id" & CodigoGrupoPrincipal & " - " & Titulo
                lvw.Tag = CodigoGrupoPrincipal
                lvw.ForeColor = ForeColor
                lvw.Font = New Font(ListView1.Font, FontStyle.Bold)
                lvw.ImageIndex = CodigoImagem(ListaImagens24x24, "grupo")
                lvw.ToolTipText = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10001")
                ListView1.Items.Add(lvw)

                'Incluir os subgrupos do grupo principal
                For Each GControle In SubGrupos
                    Dim Codigo = GControle.Item("GrupoPrincipal")
                    If Codigo = CodigoGrupoPrincipal Then

                        Dim CodigoItem As String = GControle.Item("IDGrupo")
                        Dim TipoItem As String = GControle.Item("Tipo")
                        Dim Titulo1 As String = GControle.Item("Titulo")
                        Dim ForeColor1 As Color = Color.DarkRed
                        Dim TextColor1 As Color = Color.Black

                        Dim lvw1 As ListViewItem = Nothing

                        lvw1 = New Global.System.Windows.Forms.ListViewItem()
                        lvw1.Text = "#id" & CodigoItem & " - " & Titulo1
                        lvw1.Tag = CodigoItem
                        lvw1.ForeColor = ForeColor1
                        lvw1.Font = New Font(ListView1.Font, FontStyle.Regular)
                        lvw1.ImageIndex = CodigoImagem(ListaImagens24x24, "grupo")
                        lvw1.ToolTipText = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10001")
                        ListView1.Items.Add(lvw1)
                    End If
                Next

            Next

            'Restrição para limitar a criação de grupos na versão trial
            If Not VerificaRegistroSoftwareComercial(Registrado) Then
                ' When VerificaRegistroSoftwareComercial(Registrado) is False, a new group can be
                ' created only while the list is empty, subgroups included.
                If ListView1.Items.Count > 0 Then
                    GrupoToolStripMenuItem.Enabled = False
                Else
                    GrupoToolStripMenuItem.Enabled = True
                End If
            End If

            ' The print panel and preview button belong to item mode, so they are hidden on return
            ' to the group list.
            PainelImpressora.Visible = False
            BtnPrevisualizar.Visible = False

            ListView1.Focus()

        Catch ex As Exception
            ' The cursor is reset before the popup so the message does not appear under a wait
            ' cursor. Finally resets it again on every path.
            ErrorLogs.Logerrors(ex)
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), ex.Message, "erro64x64")
        Finally
            ' This covers the exception path, where the explicit Close calls in the Try were
            ' skipped. Closing an already closed reader or connection has no further effect.
            If dr IsNot Nothing Then dr.Close()
            BancoTemp.Close()
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End Try

    End Sub

    'Essa sub rotina quando selecione o Duplo click do mouse executa a visualização de grupo
    Private Sub VisualizarGruposItens(IDGrupo As Integer)

        ' Switches to item mode for IDGrupo and fills the details view with that group's live
        ' equipment. Callers pass CodigoGrupo or LblNomeGrupo.Tag to reload the current group
        ' after a change.
        Me.Cursor = Cursors.WaitCursor
        Me.UseWaitCursor = True

        Dim GrupoPrincipal = ""
        Dim Controles = 0
        Dim BancoTemp As New OleDbConnection(CONNECTION_STRING)
        Dim dr As OleDbDataReader = Nothing

        Try

            ' Setting CodigoGrupo first switches the form's handlers to item mode.
            ' LblNomeGrupo.Tag keeps the same id for BtnIncluir_Click, BtnMover_Click and
            ' AfterLabelEdit.
            CodigoGrupo = IDGrupo

            LblNomeGrupo.Tag = IDGrupo

            LblNomeGrupo.Image = My.Resources.conexao16x16

            'Buscar o codigo do Grupo principal
            Controles = BuscarGrupoPrincipal(IDGrupo)

            ' BuscarGrupoPrincipal returns the parent id. The parent's name is added in
            ' parentheses only for a subgroup, which means a positive parent id different from
            ' IDGrupo. Example: group 3 with parent 1 gives "<_grupo>: <name of 3> (<name of 1>)".
            If Controles > 0 And Controles <> IDGrupo Then
                GrupoPrincipal = " (" & NomeGrupo(Controles) & ")"
            End If

            ' A non-empty label text is what BtnEditar_Click and ListView1_ItemChecked treat as
            ' item mode.
            LblNomeGrupo.Text = _grupo & ": " & NomeGrupo(IDGrupo) & GrupoPrincipal

            BtnVoltar.Enabled = True

            'Ativar os Botões da Barra de Menu
            GrupoToolStripMenuItem.Enabled = False
            ' Group creation is off inside a group, and the equipment menus become available.
            ComputadoresToolStripMenuItem.Enabled = True
            ImpressorasToolStripMenuItem.Enabled = True
            DispositivosToolStripMenuItem.Enabled = True


            'Atribuindo commands sqls
            Dim SqlTemp As String = ""
            Dim Tipo As String = ""
            Dim Online As String = ""

            BancoTemp.Open()

            ListView1.Items.Clear()
            ' Details view with checkboxes and owner drawing. ListView1_DrawColumnHeader paints
            ' the select-all box in column 0, and ListView1_DrawSubItem paints the selected rows.
            ListView1.View = View.Details
            ListView1.CheckBoxes = True
            ListView1.OwnerDraw = True

            ' The columns are rebuilt on every reload, in the same order as the subitems added
            ' below: title, favorite mark, address, location, description. New columns have no
            ' Tag, so the select-all box starts unchecked.
            ListView1.Columns.Clear()
            ListView1.Columns.Add(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10002"), 300, HorizontalAlignment.Left)
            ListView1.Columns.Add(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10003"), 30, HorizontalAlignment.Left)
            ListView1.Columns.Add(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10004"), 150, HorizontalAlignment.Left)
            ListView1.Columns.Add(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10005"), 300, HorizontalAlignment.Left)
            ListView1.Columns.Add(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10006"), 300, HorizontalAlignment.Left)

            ' Only rows of this group that are not soft-deleted are read, sorted by title.
            SqlTemp = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND grupo = " & IDGrupo & " ORDER BY grupo ASC,titulo ASC"

            Dim cmd As New OleDbCommand(SqlTemp, BancoTemp)

            dr = cmd.ExecuteReader

            While dr.Read

                Dim IDComputador As String = dr.Item("ID").ToString
                Dim Equipamento As String = dr.Item("tipo").ToString
                Dim EnderecoIp As String = dr.Item("endereco").ToString
                Dim Titulo As String = dr.Item("Titulo").ToString
                Dim Descricao As String = dr.Item("descricao").ToString
                Dim Localizacao As String = dr.Item("localizacao").ToString
                Dim Imagem As String = dr.Item("imagem").ToString

                ' The image starts from the row's imagem key, and the printer branch below
                ' replaces it.
                Dim IndiceImagem As Integer = CodigoImagem(ListaImagens24x24, Imagem)

                Dim Favoritos = ""

                ' A favorite shows "X" in the second column.
                If EhFavorito(IDComputador) Then
                    Favoritos = "X"
                End If

                ' A type equal to "impressoras" or containing "impress" counts as a printer. With
                ' VerificarOnline on, a reply to PingOnline selects impressora1 and " Online ",
                ' and no reply selects impressora2 and " Offline ". With VerificarOnline off, no
                ' ping is sent and every printer shows as offline.
                If Equipamento.ToLower = "impressoras" Or Equipamento.ToLower.Contains("impress") Then

                    'Mostrar imagem de acordo com o ping online
                    If VerificarOnline Then
                        If PingOnline(EnderecoIp, 0) Then
                            IndiceImagem = CodigoImagem(ListaImagens24x24, "impressora1")
                            Online = " Online "
                        Else
                            IndiceImagem = CodigoImagem(ListaImagens24x24, "impressora2")
                            Online = " Offline "
                        End If
                    Else
                        IndiceImagem = CodigoImagem(ListaImagens24x24, "impressora2")
                        Online = " Offline "
                    End If

                ElseIf Equipamento.ToLower.Contains("computador") Then
                    ' Computers keep the image from their imagem key and get no online status
                    ' text.
                    IndiceImagem = IndiceImagem
                    Online = ""
                End If

                ' The tooltip has a header line, a blank line and the address with the printer
                ' status. Location and description lines are added only when those fields are
                ' non-empty.
                Dim Comentarios = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10001") & vbNewLine & vbNewLine &
                                     TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10004") & ": " & EnderecoIp & Online & vbCrLf &
                                     IIf(Localizacao = "", "", TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10005") & ": " & Localizacao & vbCrLf) &
                                     IIf(Descricao = "", "", TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10006") & ": " & Descricao & vbCrLf)

                Dim lvw As ListViewItem = Nothing

                lvw = New Global.System.Windows.Forms.ListViewItem()
                lvw.Text = Titulo
                ' Tag format is TYPE#id. For example, type Impressoras with id 42 gives
                ' "IMPRESSORAS#42". The edit, delete, move, favorite and rename handlers split it
                ' at "#".
                lvw.Tag = Equipamento.ToUpper & "#" & IDComputador
                lvw.ImageIndex = IndiceImagem
                lvw.ToolTipText = Comentarios

                With lvw
                    .SubItems.Add(Favoritos)
                    .SubItems.Add(EnderecoIp)
                    .SubItems.Add(Localizacao)
                    .SubItems.Add(Descricao)
                End With

                ListView1.Items.Add(lvw)

            End While

            dr.Close()
            BancoTemp.Close()

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), ex.Message, "erro64x64")
        Finally
            If dr IsNot Nothing Then dr.Close()
            BancoTemp.Close()

            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End Try

    End Sub

    'Selecionar o Grupo Principal clicar duas vezes no botão do mouse
    Private Sub SelecionarGrupo(controle As ListView)
        ' Opens the group under the focused item, but only in group mode (CodigoGrupo = 0). In
        ' item mode a double-click or Enter only disables BtnEditar. If no item has focus,
        ' FocusedItem is Nothing, and the exception is logged and shown by the Catch.
        Try

            BtnEditar.Enabled = False

            If controle.Items.Count > 0 Then

                Dim Codigo As Integer = controle.FocusedItem.Index
                Dim Itemselecionado As String = controle.Items(Codigo).Tag.ToUpper
                Dim GrupoPrincipal As String = ""

                ' In group mode the Tag is the bare id, so Val("7") gives 7.
                If CodigoGrupo = 0 Then GrupoSelecionado = Val(Itemselecionado)

                If CodigoGrupo = 0 Then ' Se o Codigo do Grupo for igual a zero

                    ' Itemselecionado is a string. Visual Basic converts it to a number for
                    ' BuscarGrupoPrincipal, NomeGrupo, VisualizarGruposItens and the <> comparison
                    ' below.
                    Dim GrupoExiste = BuscarGrupoPrincipal(Itemselecionado)

                    LblNomeGrupo.ForeColor = Color.Black

                    ' A subgroup gets its parent's name in parentheses and a dark red label.
                    If GrupoExiste > 0 And GrupoExiste <> Itemselecionado Then
                        GrupoPrincipal = " (" & TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10008") & ": " & NomeGrupo(GrupoExiste) & ")"
                        LblNomeGrupo.ForeColor = Color.DarkRed
                    End If

                    ' VisualizarGruposItens replaces this text with its own. The ForeColor chosen
                    ' above is what stays on the label.
                    LblNomeGrupo.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "telainicial", "10015") & ": " & NomeGrupo(Itemselecionado) & GrupoPrincipal

                    VisualizarGruposItens(Itemselecionado)

                    'Mostrar o Botão Imprimir
                    BtnPrevisualizar.Visible = True

                End If

            End If

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), ex.Message, "erro64x64")
        End Try
    End Sub

    ''' <summary>
    ''' A double-click on a group enters it. In item mode SelecionarGrupo does nothing further.
    ''' </summary>
    Private Sub ListView1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListView1.MouseDoubleClick

        SelecionarGrupo(ListView1)

    End Sub

    'Clicar no botão Voltar ou Retorna, retorna para os grupos principais em visualização
    Private Sub BtnVoltar_Click(sender As Object, e As EventArgs) Handles BtnVoltar.Click
        ' Returns to the group list, which resets CodigoGrupo, GrupoSelecionado and the label.
        VisualizarGrupos()
    End Sub

    ''' <summary>
    ''' Opens a modal form for the focused entry. With an empty label (group mode) it opens a plain
    ''' FrmGrupos. Otherwise it opens the printer, device or computer form picked by the tag's type,
    ''' in "alterar" mode for the parsed id. After OK it reloads the matching view, using
    ''' LblNomeGrupo.Tag as the group id.
    ''' </summary>
    Private Sub BtnIncluir_Click(sender As Object, e As EventArgs)

        'Visualizar Grupos Principais
        If LblNomeGrupo.Text = "" Then 'Se o nome do Grupo Principal estiver vazio abrir a tela de Grupos

            Dim Incluir As New FrmGrupos

            If Incluir.ShowDialog = DialogResult.OK Then
                VisualizarGrupos()
            End If

        Else 'Abrir a interface do Grupo selecionada

            Dim Codigo As Integer = ListView1.FocusedItem.Index
            Dim Itemselecionado As String = ListView1.Items(Codigo).Tag.ToUpper

            ' Splits the tag at "#". For "IMPRESSORAS#42", InStr gives 12, Mid(s, 1, 11) gives
            ' "IMPRESSORAS" and Mid(s, 13, ...) gives "42", which is converted to Integer.
            Dim Equipamento As String = Mid(Itemselecionado, 1, InStr(Itemselecionado, "#") - 1)
            Dim CodigoEquipamento As Integer = Mid(Itemselecionado, InStr(Itemselecionado, "#") + 1, Len(Itemselecionado))

            ' The type was upper-cased into the tag, so it is lower-cased here to match the names
            ' the add menus store.
            If Equipamento.ToLower = "impressoras" Then

                Dim Impressoras As New FrmImpressoras

                With Impressoras

                    .btnSalvar.Enabled = False
                    .btnExcluir.Enabled = False

                    .lblAcao.Text = "alterar"
                    .lblCodigo.Text = CodigoEquipamento

                    .Timer1.Enabled = True
                End With

                If Impressoras.ShowDialog = DialogResult.OK Then
                    VisualizarGruposItens(LblNomeGrupo.Tag)

                End If

            ElseIf Equipamento.ToLower = "dispositivos" Then

                Dim Dispositivos As New FrmDispositivos

                With Dispositivos

                    .btnSalvar.Enabled = False
                    .btnExcluir.Enabled = False

                    .lblAcao.Text = "alterar"
                    .lblCodigo.Text = CodigoEquipamento

                    .Timer1.Enabled = True
                End With

                If Dispositivos.ShowDialog = DialogResult.OK Then
                    VisualizarGruposItens(LblNomeGrupo.Tag)

                End If

            ElseIf Equipamento.ToLower = "computadores" Then

                'Abrir uma nova Janela
                Dim Computadores As New FrmComputadores

                With Computadores

                    .btnSalvar.Enabled = False
                    .btnExcluir.Enabled = False

                    .lblAcao.Text = "alterar"
                    .lblCodigo.Text = CodigoEquipamento

                    .Timer1.Enabled = True
                End With

                If Computadores.ShowDialog = DialogResult.OK Then
                    VisualizarGruposItens(LblNomeGrupo.Tag)
                End If

            End If

        End If


    End Sub

    ''' <summary>
    ''' Edits the focused entry. The mode test is on LblNomeGrupo.Text: empty means the group list,
    ''' where the tag is the group id sent to FrmGrupos. Otherwise the tag is split into type and
    ''' id. After OK, group mode reloads all groups and item mode reloads CodigoGrupo.
    ''' </summary>
    Private Sub BtnEditar_Click(sender As Object, e As EventArgs) Handles BtnEditar.Click

        'Visualizar Grupos Principais
        ListView1.Focus()

        If LblNomeGrupo.Text = "" Then 'Se o nome do Grupo Principal estiver vazio editar o grupo principal

            Try

                ' If no item has focus, FocusedItem is Nothing, and the resulting exception is
                ' logged and shown by the Catch.
                Dim Codigo As Integer = ListView1.FocusedItem.Index
                Dim Itemselecionado As String = ListView1.Items(Codigo).Tag.ToUpper

                Dim Grupos As New FrmGrupos

                With Grupos

                    .lblAcao.Text = "alterar"
                    .lblCodigo.Text = Itemselecionado

                    .Timer1.Enabled = True


                End With

                If Grupos.ShowDialog = DialogResult.OK Then
                    VisualizarGrupos()
                End If

                Grupos = Nothing


            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), ex.Message, "erro64x64")

            End Try

        Else 'Editar o Grupo selecionado

            Try


                Dim Codigo As Integer = ListView1.FocusedItem.Index
                Dim Itemselecionado As String = ListView1.Items(Codigo).Tag.ToUpper

                Dim Equipamento As String = Mid(Itemselecionado, 1, InStr(Itemselecionado, "#") - 1)
                ' Mid returns a string that is converted to Integer. A non-numeric id after "#"
                ' throws and ends in the Catch.
                Dim CodigoEquipamento As Integer = Mid(Itemselecionado, InStr(Itemselecionado, "#") + 1, Len(Itemselecionado))

                If Equipamento.ToLower = "impressoras" Then

                    Dim Impressoras As New FrmImpressoras

                    With Impressoras

                        .btnSalvar.Enabled = False
                        .btnExcluir.Enabled = False

                        .lblAcao.Text = "alterar"
                        .lblCodigo.Text = CodigoEquipamento

                        .Timer1.Enabled = True
                    End With

                    If Impressoras.ShowDialog = DialogResult.OK Then
                        VisualizarGruposItens(CodigoGrupo)

                    End If

                ElseIf Equipamento.ToLower = "dispositivos" Then

                    Dim Dispositivos As New FrmDispositivos

                    With Dispositivos

                        .btnSalvar.Enabled = False
                        .btnExcluir.Enabled = False

                        .lblAcao.Text = "alterar"
                        .lblCodigo.Text = CodigoEquipamento

                        .Timer1.Enabled = True
                    End With

                    If Dispositivos.ShowDialog = DialogResult.OK Then
                        VisualizarGruposItens(CodigoGrupo)
                    End If

                ElseIf Equipamento.ToLower = "computadores" Then

                    'Abrir uma nova Janela
                    Dim Computadores As New FrmComputadores

                    With Computadores

                        .btnSalvar.Enabled = False
                        .btnExcluir.Enabled = False

                        .lblAcao.Text = "alterar"
                        .lblCodigo.Text = CodigoEquipamento

                        .Timer1.Enabled = True
                    End With

                    If Computadores.ShowDialog = DialogResult.OK Then
                        VisualizarGruposItens(CodigoGrupo)
                    End If
                End If


            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), ex.Message, "erro64x64")
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Creates a top-level group. This menu is enabled only in group mode and may be disabled by
    ''' the trial limit in VisualizarGrupos.
    ''' </summary>
    Private Sub GrupoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GrupoToolStripMenuItem.Click

        Dim Grupos As New FrmGrupos

        Grupos.lblAcao.Text = "novo"

        If Grupos.ShowDialog = DialogResult.OK Then
            VisualizarGrupos()
        End If

    End Sub

    ''' <summary>
    ''' Computers are added through FrmWizard rather than through a record form. The current group
    ''' id goes in lblGrupo, and the current group reloads after OK.
    ''' </summary>
    Private Sub ComputadoresToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ComputadoresToolStripMenuItem.Click

        Dim Wizards As New FrmWizard


        With Wizards

            .lblGrupo.Text = CodigoGrupo
            .Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "telainicial", "10024") & " - " & NomeGrupo(CodigoGrupo)
            .lblNomeGrupo.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "telainicial", "10015") & ": " & NomeGrupo(CodigoGrupo)
            .lblAcao.Text = "novo"


        End With

        If Wizards.ShowDialog = DialogResult.OK Then
            VisualizarGruposItens(CodigoGrupo) 'Visualizar os Grupos
        End If


        Wizards = Nothing
    End Sub

    ''' <summary>
    ''' Adds a printer to the open group. lblCodigo 0 with "novo" marks a new record, and txtGrupo
    ''' carries CodigoGrupo.
    ''' </summary>
    Private Sub ImpressorasToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ImpressorasToolStripMenuItem.Click

        Dim Impressoras As New FrmImpressoras

        With Impressoras

            .btnSalvar.Enabled = False
            .btnExcluir.Enabled = False

            .lblAcao.Text = "novo"
            .lblCodigo.Text = 0
            .txtGrupo.Text = CodigoGrupo
            .Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "telainicial", "10039") & " - " & NomeGrupo(CodigoGrupo)
            ' The stored type becomes the tag prefix "IMPRESSORAS", which the edit and include
            ' handlers compare with "impressoras".
            .txtTipo.Text = "Impressoras"

        End With

        If Impressoras.ShowDialog = DialogResult.OK Then
            VisualizarGruposItens(CodigoGrupo)
        End If

        Impressoras = Nothing
    End Sub

    ''' <summary>
    ''' Adds a device to the open group in the same way as printers, with the type "dispositivos".
    ''' </summary>
    Private Sub DispositivosToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DispositivosToolStripMenuItem.Click


        Dim Dispositivos As New FrmDispositivos

        With Dispositivos

            .btnSalvar.Enabled = False
            .btnExcluir.Enabled = False

            .lblAcao.Text = "novo"
            .lblCodigo.Text = 0
            .txtGrupo.Text = CodigoGrupo
            .Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "telainicial", "10047") & " - " & NomeGrupo(CodigoGrupo)
            .txtTipo.Text = "dispositivos"

        End With

        If Dispositivos.ShowDialog = DialogResult.OK Then
            VisualizarGruposItens(CodigoGrupo)

        End If

        Dispositivos = Nothing

    End Sub

    ''' <summary>
    ''' Runs on every selection change. It enables editing, and in group mode it also enables Delete
    ''' and handles the parent-group label.
    ''' </summary>
    Private Sub ListView1_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles ListView1.ItemSelectionChanged

        ' Delete is enabled on selection only in group mode. In item mode it depends on checked
        ' items, through ListView1_ItemChecked.
        BtnEditar.Enabled = True : If LblNomeGrupo.Text = "" Then BtnExcluir.Enabled = True

        'Mostrar o grupo Principal
        Try
            ' In item mode the label keeps the open group's name.
            If CodigoGrupo <> 0 Then Exit Try
            Dim GrupoTemp As String = ""
            ' In group mode e.Item.Tag is the group id, converted for BuscarGrupoPrincipal and the
            ' <> comparison.
            Dim GrupoExiste = BuscarGrupoPrincipal(e.Item.Tag)
            LblNomeGrupo.ForeColor = Color.Black
            If GrupoExiste > 0 And GrupoExiste <> e.Item.Tag Then
                GrupoTemp = " (" & TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10008") & ": " & NomeGrupo(GrupoExiste) & ")"
                LblNomeGrupo.ForeColor = Color.DarkRed
            End If
            ' The label text is cleared on every selection change in the group list, so tests of
            ' LblNomeGrupo.Text = "" made after a selection see it empty.
            LblNomeGrupo.Text = ""
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        End Try


    End Sub

    ''' <summary>
    ''' In group mode it opens FrmGrupos to delete the focused group. Inside a group, after
    ''' confirmation, it soft-deletes each checked equipment row.
    ''' </summary>
    Private Sub BtnExcluir_Click(sender As Object, e As EventArgs) Handles BtnExcluir.Click
        Try

            ListView1.Focus()

            ' GrupoSelecionado, not CodigoGrupo, picks the branch. It is 0 only after
            ' VisualizarGrupos and before a group is entered.
            If GrupoSelecionado = 0 Then

                Try

                    Dim Codigo As Integer = ListView1.FocusedItem.Index
                    Dim Itemselecionado As String = ListView1.Items(Codigo).Tag.ToUpper

                    Dim Grupos As New FrmGrupos
                    With Grupos

                        .btnSalvar.Enabled = False
                        ' FrmGrupos opens in "excluir" mode with save disabled and the name
                        ' read-only. The group list reloads after OK.
                        .lblAcao.Text = "excluir"
                        .lblCodigo.Text = Itemselecionado
                        .txtGrupo.ReadOnly = True
                        .Timer1.Enabled = True

                    End With

                    If Grupos.ShowDialog = DialogResult.OK Then
                        VisualizarGrupos()
                    End If

                    Grupos = Nothing


                Catch ex As Exception
                    ErrorLogs.Logerrors(ex)
                    Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), ex.Message, "erro64x64")
                End Try

            Else

                ' Nothing is deleted unless the TelaMensagem confirmation returns OK.
                If TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), _DesejaExcluir & "?", True, True, "", My.Resources.ajuda, 314, 133, "finalizar") = DialogResult.OK Then

                    Dim listaControles As IEnumerator = ListView1.Items.GetEnumerator()
                    While listaControles.MoveNext()

                        Dim finditem As ListViewItem = listaControles.Current

                        'Se o item estiver check
                        If finditem.Checked Then
                            'Procurar o registro para excluir
                            Dim Itemselecionado As String = finditem.Tag
                            ' Takes the id after "#" of the checked row's tag. For
                            ' "COMPUTADORES#15", that is 15.
                            Dim CodigoEquipamento As Integer = Mid(finditem.Tag, InStr(Itemselecionado, "#") + 1, Len(Itemselecionado))

                            Dim Banco As New OleDbConnection(CONNECTION_STRING)
                            Dim Command As New OleDbCommand
                            Dim Sql As String = ""
                            'Excluir o registro da tabela de equipamentos pelo seu codigo
                            With Command
                                'Define qual é a conexão que o comando SQL irá utilizar
                                .Connection = Banco
                                'Define o tipo de comando SQL será executado: Text para textos e StoredProcedure para procedimentos
                                .CommandType = CommandType.Text

                                Try
                                    Banco.Open()

                                    ' This is a soft delete. The row stays, D_E_L_E_T_ becomes 'S'
                                    ' so the list queries skip it, and the user id and the current
                                    ' time as text are recorded. OleDb binds "?" placeholders by
                                    ' position, so the three AddWithValue calls must stay in this
                                    ' order.
                                    .CommandText = "UPDATE equipamentos SET D_E_L_E_T_='S', U_S_E_R_ = ?,  exclusao = ? WHERE id = ?"
                                    .Parameters.AddWithValue("?", bancodedados.IdUsuarioLogado)
                                    .Parameters.AddWithValue("?", CStr(Now))
                                    .Parameters.AddWithValue("?", CodigoEquipamento)
                                    'Executa o comando SQL
                                    .ExecuteNonQuery()

                                    'Finaliza o command
                                    Command = Nothing

                                    Banco.Close()

                                    ' The success popup and the reload run inside the loop, after
                                    ' each updated row.
                                    Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), _Sucesso, "confirmar64x64")

                                    VisualizarGruposItens(CodigoGrupo)

                                Catch ex As Exception
                                    ErrorLogs.Logerrors(ex)
                                    Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10009"), ex.Message, "erro64x64")

                                Finally
                                    ' Dispose closes the connection on both the success and the
                                    ' failure path.
                                    Banco.Dispose()
                                End Try
                            End With
                        End If
                    End While
                End If
            End If

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10009"), ex.Message, "erro64x64")
        End Try


    End Sub

    ''' <summary>
    ''' A click on the first column header acts as select-all. It flips the state kept in that
    ''' column's Tag and applies it to every item.
    ''' </summary>
    Private Sub ListView1_ColumnClick(sender As Object, e As ColumnClickEventArgs) Handles ListView1.ColumnClick

        If e.Column = 0 Then

            Dim blnCheck As Boolean = False
            Try
                ' Convert.ToBoolean(Nothing) gives False, so a freshly rebuilt column counts as
                ' unchecked. The empty Catch keeps False for a Tag that cannot be converted.
                blnCheck = Convert.ToBoolean(ListView1.Columns(e.Column).Tag)
            Catch ex As Exception

            End Try
            ListView1.Columns(e.Column).Tag = Not blnCheck

            Dim listaControles As IEnumerator = ListView1.Items.GetEnumerator()
            While listaControles.MoveNext()
                Dim finditem As ListViewItem = listaControles.Current
                ' Each change raises ListView1_ItemChecked, which recounts the checked items and
                ' updates the bulk buttons.
                finditem.Checked = Not blnCheck
            End While

            ' Forces the header to repaint, so ListView1_DrawColumnHeader shows the new state.
            ListView1.Invalidate()
        End If

    End Sub

    ''' <summary>
    ''' Collects the checked ids as a comma list and hands them to FrmMoverGrupo with the current
    ''' group as origin. For example, ids 5 and 9 give "5,9,", which becomes "5,9" once the trailing
    ''' comma is cut.
    ''' </summary>
    Private Sub BtnMover_Click(sender As Object, e As EventArgs) Handles BtnMover.Click

        Dim Cod As String = ""
        Dim listaControles As IEnumerator = ListView1.Items.GetEnumerator()

        While listaControles.MoveNext()
            Dim finditem As ListViewItem = listaControles.Current
            'Se o item estiver check
            If finditem.Checked Then
                Dim Itemselecionado As String = finditem.Tag
                Dim CodigoEquipamento As Integer = Mid(Itemselecionado, InStr(Itemselecionado, "#") + 1, Len(Itemselecionado))
                Cod = Cod & CodigoEquipamento & ","
            End If
        End While

        Try

            ' With nothing checked, Cod is empty and Mid receives a length of -1, which throws
            ' ArgumentException. The Catch then shows the _SelecionarUmRegistro message.
            Cod = Mid(Cod, 1, Cod.Length - 1)

            Dim Mover As New FrmMoverGrupo

            With Mover
                .btnConfirmar.Enabled = False
                .lblCodigo.Text = ""
                .LblCodigos.Text = Cod
                ' The origin is taken from LblNomeGrupo.Tag, which VisualizarGruposItens set to
                ' the open group's id.
                .cmbOrigem.Text = NomeGrupo(LblNomeGrupo.Tag)
                .lblGrupo.Text = LblNomeGrupo.Tag
                .Timer1.Enabled = True
            End With

            If Mover.ShowDialog = DialogResult.OK Then
                VisualizarGruposItens(CodigoGrupo)
            End If

            Mover = Nothing

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), _SelecionarUmRegistro, "erro64x64")
        End Try

    End Sub

    ''' <summary>
    ''' Only column 0 is custom-drawn: background plus a checkbox whose state comes from the header
    ''' Tag, offset 4 pixels from the header's top-left. Other headers use default drawing.
    ''' </summary>
    Private Sub ListView1_DrawColumnHeader(sender As Object, e As DrawListViewColumnHeaderEventArgs) Handles ListView1.DrawColumnHeader

        If e.ColumnIndex = 0 Then
            e.DrawBackground()
            Dim blnCheck As Boolean = False
            Try
                blnCheck = Convert.ToBoolean(e.Header.Tag)
            Catch ex As Exception

            End Try
            CheckBoxRenderer.DrawCheckBox(e.Graphics, New Point(e.Bounds.Left + 4, e.Bounds.Top + 4), If(blnCheck, Windows.Forms.VisualStyles.CheckBoxState.CheckedNormal, Windows.Forms.VisualStyles.CheckBoxState.UncheckedNormal))
        Else
            e.DrawDefault = True
        End If

    End Sub

    ''' <summary>
    ''' Unselected rows use default drawing. Selected rows are left to ListView1_DrawSubItem, column
    ''' by column.
    ''' </summary>
    Private Sub ListView1_DrawItem(sender As Object, e As DrawListViewItemEventArgs) Handles ListView1.DrawItem

        If Not e.Item.Selected Then
            e.DrawDefault = True
        End If

    End Sub


    ''' <summary>
    ''' Column 0 always uses default drawing, so the item checkbox, icon and title stay as usual.
    ''' Other columns of a selected row get a DimGray fill with white text inset 3 by 2 pixels.
    ''' </summary>
    Private Sub ListView1_DrawSubItem(sender As Object, e As DrawListViewSubItemEventArgs) Handles ListView1.DrawSubItem
        If e.ColumnIndex = 0 Then
            e.DrawDefault = True
        Else
            If e.Item.Selected Then
                Using Pincel As New SolidBrush(Color.DimGray)
                    e.Graphics.FillRectangle(Pincel, e.Bounds)
                End Using

                Using Fonte As New Font(Font, FontStyle.Regular)
                    TextRenderer.DrawText(e.Graphics,
                                         e.SubItem.Text,
                                         Fonte,
                                          New Point(e.Bounds.Left + 3, e.Bounds.Top + 2),
                                          Color.White,
                                          Color.DimGray)
                End Using
            Else
                e.DrawDefault = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' F2 starts an in-place rename of the focused item. Delete acts like the delete button.
    ''' </summary>
    Private Sub ListView1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListView1.KeyDown

        If e.KeyCode = Keys.F2 Then
            Try
                ListView1.Items(ListView1.FocusedItem.Index).BeginEdit()
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10009"), ex.Message, "erro64x64")
            End Try

        ElseIf e.KeyCode = Keys.Delete Then

            ' PerformClick raises Click only when BtnExcluir is enabled, so Delete follows the
            ' state set by the selection and check handlers.
            BtnExcluir.PerformClick()


        End If
    End Sub

    ''' <summary>
    ''' Records the item's text before editing starts. Without a focused item, the exception is
    ''' logged and shown.
    ''' </summary>
    Private Sub ListView1_BeforeLabelEdit(sender As Object, e As LabelEditEventArgs) Handles ListView1.BeforeLabelEdit
        Try
            LvNomeAnterior = ListView1.Items(ListView1.FocusedItem.Index).Text
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10009"), ex.Message, "erro64x64")
        End Try
    End Sub

    ''' <summary>
    ''' Validates an in-place rename and stores it through AlterarLegenda. In group mode it renames
    ''' a group, and in item mode it renames equipment within the open group.
    ''' </summary>
    Private Sub ListView1_AfterLabelEdit(sender As Object, e As LabelEditEventArgs) Handles ListView1.AfterLabelEdit

        Dim titulo As String = ""
        Dim TagItem = ""
        Dim codigo As Integer = 0
        Dim GrupoPrincipal As String = ""

        ' e.Label is Nothing when the edit ends without a new text, and the edit is then
        ' cancelled.
        If Not e.Label Is Nothing Then

            If e.Label.Length > 0 Then

                ' An invalid character sets CancelEdit, but the checks go on. Later checks only
                ' ever set it to True, so the rejection stands and AlterarLegenda is skipped.
                If e.Label.IndexOfAny(New Char() {"@", ".", ",", "!"}) = -1 Then
                    'No Invalid characters found in string e.Label
                    e.CancelEdit = False
                Else
                    'Invalid characters were found in string e.Label
                    e.CancelEdit = True
                    Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10009"), _DescricaoInvalida & vbNewLine & _CaracteresInvalidos & ": '@','.', ',', '!'", "erro64x64")
                End If

                titulo = PrimeiraLetraMaiuscula(e.Label)

                TagItem = ListView1.Items(ListView1.FocusedItem.Index).Tag
                GrupoPrincipal = LblNomeGrupo.Tag
                ' The same parse serves both modes. A group tag "7" has no "#", so InStr is 0 and
                ' Mid("7", 1, 1) gives 7. "DISPOSITIVOS#20" gives 20.
                codigo = Mid(TagItem, InStr(TagItem, "#") + 1, Len(TagItem))

                'Existe grupo com o nome selacionado
                If CodigoGrupo = 0 Then
                    ' In group mode the new title must not clash with another group name.
                    If ExisteNomeGrupo(titulo, codigo, 0, "novo") Then
                        e.CancelEdit = True
                        Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10009"), _GrupoExiste, "erro64x64")
                    End If
                Else
                    ' In item mode the title must not clash with another equipment name in the
                    ' group from LblNomeGrupo.Tag.
                    If ExisteNomeEquipamento(titulo, codigo, GrupoPrincipal) Then
                        e.CancelEdit = True
                        Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10009"), _NomeExiste, "erro64x64")
                    End If
                End If

                If Not e.CancelEdit Then
                    ' The last argument is the id itself in group mode and 0 in item mode.
                    AlterarLegenda(titulo, codigo, "", IIf(CodigoGrupo = 0, codigo, 0))
                End If


            End If 'End  If e.Label.Length > 0 Then

        Else
            e.CancelEdit = True
        End If

    End Sub

    ''' <summary>
    ''' A close request in item mode only returns to the group list. The form closes from group
    ''' mode.
    ''' </summary>
    Private Sub FrmManutencaoConexoes_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If CodigoGrupo = 0 Then

            ' Closing from group mode reports OK to the opener.
            Me.DialogResult = DialogResult.OK 'Para atualizar o parent
            e.Cancel = False

        Else
            ' Cancelling the close means that leaving from item view takes two close requests.
            BtnVoltar.PerformClick()
            e.Cancel = True

        End If

    End Sub

    Private Sub ListView1_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles ListView1.ItemCheck

    End Sub

    ''' <summary>
    ''' Recounts all checked items on each change. Move, Favorites and Delete are enabled only in
    ''' item mode with at least one checked item.
    ''' </summary>
    Private Sub ListView1_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles ListView1.ItemChecked

        Dim Quantidade As Integer = 0
        Dim listaControles As IEnumerator = ListView1.Items.GetEnumerator()
        While listaControles.MoveNext()

            Dim finditem As ListViewItem = listaControles.Current
            If finditem.Checked Then
                Quantidade += 1
            End If
        End While

        ' An empty label means group mode, where these bulk actions never apply.
        If LblNomeGrupo.Text = "" Then
            BtnMover.Enabled = False
            BtnFavoritos.Enabled = False
            BtnExcluir.Enabled = False

        Else

            If Quantidade > 0 Then
                BtnMover.Enabled = True
                BtnFavoritos.Enabled = True
                BtnExcluir.Enabled = True
            End If

        End If

        ' With no checked item, the bulk buttons are turned off in either mode.
        If Quantidade = 0 Then
            BtnMover.Enabled = False
            BtnFavoritos.Enabled = False
            BtnExcluir.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Saves the checked equipment ids, as a comma list, as favorites through SalvarFavoritos, then
    ''' reloads the group so the "X" marks refresh.
    ''' </summary>
    Private Sub BtnFavoritos_Click(sender As Object, e As EventArgs) Handles BtnFavoritos.Click

        Dim Cod As String = ""
        Dim CodigoGrupoPrincipal As Integer = 0
        Dim CodigoGrupoItem As Integer = 0

        Dim listaControles As IEnumerator = ListView1.Items.GetEnumerator()
        While listaControles.MoveNext()
            Dim finditem As ListViewItem = listaControles.Current
            'Se o item estiver check
            If finditem.Checked Then
                Dim Itemselecionado As String = finditem.Tag
                Dim CodigoEquipamento As Integer = Mid(Itemselecionado, InStr(Itemselecionado, "#") + 1, Len(Itemselecionado))

                ' These two values are overwritten on each pass, so SalvarFavoritos receives the
                ' group and principal group of the last checked item.
                CodigoGrupoItem = BuscarGrupo(CodigoEquipamento) 'Buscar o grupo do arquivo
                CodigoGrupoPrincipal = BuscarGrupoPrincipalFavoritos(CodigoGrupoItem)  'Codigo do grupo principal do arquivo selecionado
                Cod = Cod & CodigoEquipamento & ","
            End If
        End While

        Try

            ' As in BtnMover_Click, an empty selection makes Mid throw, and the Catch shows
            ' _SelecionarUmRegistro.
            Cod = Mid(Cod, 1, Cod.Length - 1)
            If SalvarFavoritos(Cod, CodigoGrupo, CodigoGrupoPrincipal) Then
                Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), _Sucesso, "confirmar64x64")
                VisualizarGruposItens(CodigoGrupo)
            End If

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), _SelecionarUmRegistro, "erro64x64")
        End Try
    End Sub

    ''' <summary>
    ''' Enter opens the focused group, the same as a double-click, and Escape returns to the group
    ''' list.
    ''' </summary>
    Private Sub FrmManutencaoConexoes_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Enter Then
            SelecionarGrupo(ListView1)
        ElseIf e.KeyCode = Keys.Escape Then
            VisualizarGrupos()
        End If
    End Sub

    ''' <summary>
    ''' Shows the print panel, with the current label text as the page header, and regenerates the
    ''' preview.
    ''' </summary>
    Private Sub BtnPrevisualizar_Click(sender As Object, e As EventArgs) Handles BtnPrevisualizar.Click
        PainelImpressora.Visible = True

        'A propriedade Header pode ser alterada para o nome do grupo atual

        listViewPrinter1.Header = "SYBEVAN - " & LblNomeGrupo.Text

        printPreviewControl1.InvalidatePreview()

        ' Setting Zoom turns AutoZoom off in PrintPreviewControl, so AutoZoom has to be set after
        ' it.
        printPreviewControl1.Zoom = 1
        printPreviewControl1.AutoZoom = True

    End Sub

    Private Sub BtnConfiguraImpressora_Click(sender As Object, e As EventArgs) Handles BtnConfiguraImpressora.Click
        ' After the page setup dialog, the preview is redrawn with the new settings.
        listViewPrinter1.PageSetup()
        printPreviewControl1.InvalidatePreview()
    End Sub

    Private Sub BtnImprimir_Click(sender As Object, e As EventArgs) Handles BtnImprimir.Click
        listViewPrinter1.PrintWithDialog()
    End Sub

    Private Sub AutoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutoToolStripMenuItem.Click
        printPreviewControl1.Zoom = 1
        printPreviewControl1.AutoZoom = True
    End Sub

    ''' <summary>
    ''' Fixed zoom levels of 200%, 100% and 50%. Each of them turns AutoZoom off.
    ''' </summary>
    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem2.Click
        printPreviewControl1.Zoom = 2
    End Sub

    Private Sub ToolStripMenuItem3_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem3.Click
        printPreviewControl1.Zoom = 1
    End Sub

    Private Sub ToolStripMenuItem4_Click(sender As Object, e As EventArgs) Handles ToolStripMenuItem4.Click
        printPreviewControl1.Zoom = 0.5
    End Sub

    ''' <summary>
    ''' Leaving the list disables every action that works on the focused or checked items, until
    ''' selection or check events enable them again.
    ''' </summary>
    Private Sub ListView1_LostFocus(sender As Object, e As EventArgs) Handles ListView1.LostFocus

        BtnEditar.Enabled = False
        BtnExcluir.Enabled = BtnEditar.Enabled
        BtnMover.Enabled = BtnEditar.Enabled
        BtnFavoritos.Enabled = BtnEditar.Enabled

    End Sub

End Class
