' Builds the quick-search and favorites context menus from the grupos, equipamentos, favoritos and
' favoritoscloud tables, and routes clicks on their items to the matching connection, SQL-editor
' or cloud action. ListaTodosDispositivos lists top-level groups and keeps those that pass
' ExisteEquipamentos, ExisteSubGrupo or the editorsql type. It then adds each group's devices and
' hands one more nesting level to ListaTodosSubDispositivos. Every clickable item carries a Tag
' shaped like "TIPO#id" that ExecutaMenuClick splits to decide what to open. The remaining
' handlers open singleton Console and History tabs and start screen capture. Option Compare Text
' makes the = and <> string comparisons in this file case-insensitive.
Option Compare Text

Partial Public Class FrmTelaInicial
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rebuilds MenusPesquisaRapida and then MenusFavoritos, each inside its own Try, so an error
    ''' while building the first menu is logged and shown but the favorites menu is still rebuilt.
    ''' An empty or blank Texto lists everything; otherwise only top-level groups whose name
    ''' contains the text are kept.
    ''' </summary>
    Public Sub ListaTodosDispositivos(Optional Texto As String = "")

        Try
            Dim conn As New OleDb.OleDbConnection(bancodedados.CONNECTION_STRING)
            Dim Comando As String = ""
            Dim SegundoComando As String = ""
            Dim TerceiroWHERE As String = ""

            conn.Open()

            ' The outer filter keeps rows with an empty, null or "0" parent whose uppercased name
            ' matches the single positional ? placeholder; OleDb binds it by position to the one
            ' parameter added below, not by the "@Texto" name.
            If Texto.Trim <> "" Then TerceiroWHERE = " WHERE (GRUPOPRINCIPAL = """" or GRUPOPRINCIPAL is null or GRUPOPRINCIPAL = ""0"") AND uCase(NOMEGRUPO) like ?"

            ' Because AND binds tighter than OR, the inner query returns non-deleted top-level
            ' groups plus every group of tipo editorsql, whatever its parent or deleted flag; the
            ' outer query then applies the optional name filter and the final ordering.
            Comando = "SELECT * FROM (
                                SELECT DISTINCT grupos.id AS IDGRUPO, grupos.grupoprincipal AS GRUPOPRINCIPAL, grupos.titulo AS NOMEGRUPO, grupos.tipo AS TIPOGRUPO
FROM grupos
WHERE (((grupos.grupoprincipal) Is Null OR grupos.grupoprincipal=0) AND ((grupos.D_E_L_E_T_)=""N"")  OR (grupos.tipo=""editorsql"") )
ORDER BY grupos.titulo                                                                
                                ) TABELA
                                " & TerceiroWHERE & " ORDER BY GRUPOPRINCIPAL,NOMEGRUPO"

            Dim comandogrupo = New OleDb.OleDbCommand(Comando, conn)
            ' The search text is upper-cased and wrapped in wildcards, e.g. "rot" becomes "%ROT%",
            ' which matches a NOMEGRUPO of "Roteadores" once uCase is applied on the database
            ' side.
            If Texto.Trim <> "" Then comandogrupo.Parameters.AddWithValue("@Texto", "%" & Texto.ToUpper & "%")
            Dim readergrupo As OleDb.OleDbDataReader = comandogrupo.ExecuteReader()

            Me.MenusPesquisaRapida.Items.Clear()

            While readergrupo.Read()

                Dim tIDGrupo As String = readergrupo.Item("IDGRUPO").ToString
                Dim tNomeGrupo As String = readergrupo.Item("NOMEGRUPO").ToString
                Dim tTipoCGrupo As String = readergrupo.Item("TIPOGRUPO").ToString
                ' A null parent becomes 0; otherwise the parent id's text is converted to Integer.
                ' IIf evaluates both branches, which is harmless here because ToString on DBNull
                ' gives an empty string.
                Dim IIDGrupo As Integer = IIf(IsDBNull(readergrupo.Item("GRUPOPRINCIPAL")), 0, readergrupo.Item("GRUPOPRINCIPAL").ToString)
                ' The parent's name only serves as a "Parent > " prefix in the label; when
                ' NomeGrupo returns an empty string the label is just the group name.
                Dim tNomeGrupoPrincipal As String = bancodedados.NomeGrupo(IIDGrupo)


                ' A group enters the menu only if it holds a live device, has a live subgroup, or
                ' is an editorsql group. Each of the two checks opens its own connection and runs
                ' once per group row.
                If ExisteEquipamentos(tIDGrupo) = True Or ExisteSubGrupo(tIDGrupo) = True Or tTipoCGrupo = "editorsql" Then

                    Dim itemp As New ToolStripMenuItem
                    itemp.Name = "Grupo" & tIDGrupo
                    itemp.Text = IIf(tNomeGrupoPrincipal = "", "", tNomeGrupoPrincipal & " > ") & tNomeGrupo & ""
                    itemp.Image = IIf(tTipoCGrupo = "editorsql", My.Resources.editorsql16x16, My.Resources.grupo16x16)
                    ' The Tag decides what a click does: "editorsql" opens the SQL editor, and
                    ' "CONEXOES#id" marks a plain group, for which ExecutaMenuClick only blanks
                    ' the search box.
                    itemp.Tag = IIf(tTipoCGrupo = "editorsql", "editorsql", "CONEXOES#" & tIDGrupo)
                    Me.MenusPesquisaRapida.Items.Add(itemp)
                    AddHandler itemp.Click, AddressOf ExecutaMenuClick

                    ' Lists this group's live devices by title; the group id is placed into the
                    ' text as a number.
                    SegundoComando = "SELECT * FROM (
                               SELECT id,grupo,titulo,tipo,imagem FROM equipamentos WHERE D_E_L_E_T_ = 'N'
                               ) TABELA
                               WHERE grupo = " & tIDGrupo & " ORDER BY titulo ASC"

                    Dim comandodispositivo = New OleDb.OleDbCommand(SegundoComando, conn)
                    Dim readerdispositivo As OleDb.OleDbDataReader = comandodispositivo.ExecuteReader()

                    While readerdispositivo.Read()
                        Dim tIDDEquipamento As String = readerdispositivo.Item("ID").ToString
                        Dim tNomeDEquipamento As String = readerdispositivo.Item("Titulo").ToString
                        Dim tTipoDEquipamento As String = readerdispositivo.Item("tipo").ToString
                        Dim tImagemEquipamento As String = readerdispositivo.Item("imagem").ToString
                        Dim CodImagem As Integer = CodigoImagem(ListaImagens24x24, tImagemEquipamento)

                        Dim itemf As New ToolStripMenuItem
                        itemf.Name = "Dispositivo" & tIDDEquipamento
                        ' Builds the dispatch key from the uppercased device type and its id, e.g.
                        ' tipo "x" and id 12 give "X#12"; ExecutaMenuClick splits at the first "#"
                        ' and also compares the whole key with existing tab tags.
                        itemf.Tag = tTipoDEquipamento.ToUpper & "#" & tIDDEquipamento
                        ' The imagem column holds a resource name; when no resource has that name,
                        ' GetObject returns Nothing and the item shows no image.
                        itemf.Image = My.Resources.ResourceManager.GetObject(tImagemEquipamento)
                        itemf.Text = tNomeDEquipamento
                        itemp.DropDownItems.Add(itemf)
                        AddHandler itemf.Click, AddressOf ExecutaMenuClick
                    End While
                    readerdispositivo.Close()

                    ' Adds one further level (this group's subgroups and their devices) beneath
                    ' the same item; the string id is converted to the Integer parameter.
                    ListaTodosSubDispositivos(IIDGrupo:=tIDGrupo, Menus:=itemp)

                End If
            End While
            readergrupo.Close()
            conn.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
        End Try

        Try

            Dim conn As New OleDb.OleDbConnection(bancodedados.CONNECTION_STRING)
            Dim Comando As String = ""
            Dim SegundoComando As String = ""
            Dim TerceiroWHERE As String = ""

            conn.Open()

            If Texto.Trim <> "" Then TerceiroWHERE = " WHERE (GRUPOPRINCIPAL = """" or GRUPOPRINCIPAL is null or GRUPOPRINCIPAL = ""0"") AND uCase(NOMEGRUPO) like ?"

            ' The join matches a group that is favorited directly (idGrupo) or that is the parent
            ' of a favorite (grupoprincipal), limited to the logged-in user's non-deleted
            ' favorites; DISTINCT collapses the duplicate rows produced when several favorites hit
            ' the same group.
            Comando = "SELECT * FROM 
                                (
                                    SELECT DISTINCT grupos.id AS IDGRUPO, grupos.grupoprincipal AS GRUPOPRINCIPAL, grupos.titulo AS NOMEGRUPO, grupos.tipo AS TIPOGRUPO
                                    FROM grupos 
                                    INNER JOIN favoritos ON (grupos.id = favoritos.idGrupo) OR (grupos.id = favoritos.grupoprincipal)
                                    WHERE (
                                    ((grupos.grupoprincipal) Is Null  OR grupos.grupoprincipal=0)  AND
                                    ((grupos.D_E_L_E_T_)=""N"")  And 
                                    ((favoritos.U_S_E_R_)=" & bancodedados.IdUsuarioLogado & ") AND 
                                    ((favoritos.D_E_L_E_T_)=""N""))
                                    ORDER BY titulo
                                ) TABELA " & TerceiroWHERE & " ORDER BY GRUPOPRINCIPAL,NOMEGRUPO"

            Dim comandogrupo = New OleDb.OleDbCommand(Comando, conn)
            If Texto.Trim <> "" Then comandogrupo.Parameters.AddWithValue("@Texto", "%" & Texto.ToUpper & "%")
            Dim readergrupo As OleDb.OleDbDataReader = comandogrupo.ExecuteReader()

            Me.MenusFavoritos.Items.Clear()

            ' A disabled "Favoritos" header followed by a separator always opens the menu, even
            ' when the user has no favorites.
            Dim itemz1 As New ToolStripMenuItem
            itemz1.Name = "Favoritos"
            itemz1.Text = "Favoritos"
            itemz1.Image = My.Resources.favoritos_24x24
            itemz1.Tag = "FAVORITOS"
            itemz1.Enabled = False
            Me.MenusFavoritos.Items.Add(itemz1)

            Dim itemshift As New ToolStripSeparator
            itemshift.Name = "-"
            itemshift.Text = "_"
            itemshift.Tag = "-"
            Me.MenusFavoritos.Items.Add(itemshift)

            While readergrupo.Read()

                Dim tIDGrupo As String = readergrupo.Item("IDGRUPO").ToString
                Dim tNomeGrupo As String = readergrupo.Item("NOMEGRUPO").ToString
                Dim tTipoGrupo As String = readergrupo.Item("TIPOGRUPO").ToString
                Dim lIDGrupo As Integer = IIf(IsDBNull(readergrupo.Item("GRUPOPRINCIPAL")), 0, readergrupo.Item("GRUPOPRINCIPAL").ToString)
                Dim lNomeGrupoPrincipal As String = bancodedados.NomeGrupo(lIDGrupo)

                ' itemz1 is reused for each favorite group; these group items get no click
                ' handler, and their label is the bare group name without a parent prefix.
                itemz1 = New ToolStripMenuItem
                itemz1.Name = "Grupo" & tIDGrupo
                itemz1.Text = If(tNomeGrupo, "")
                itemz1.Image = My.Resources.grupo16x16
                itemz1.Tag = "CONEXOES#" & tIDGrupo
                Me.MenusFavoritos.Items.Add(itemz1)

                ' Joins each device to the favorite row that names both its id and its group, for
                ' the logged-in user. The outer WHERE keeps devices of this group or favorites
                ' whose grupoprincipal equals lIDGrupo. For a top-level group lIDGrupo is 0, so
                ' the second condition selects favorite rows whose grupoprincipal is 0.
                SegundoComando = "SELECT * FROM (
                        SELECT equipamentos.id, equipamentos.grupo, favoritos.grupoprincipal, equipamentos.titulo, equipamentos.tipo, equipamentos.imagem
                        From equipamentos 
                        INNER Join favoritos ON equipamentos.id = favoritos.idEquipamentos AND equipamentos.grupo = favoritos.idGrupo
                        WHERE(
                        ((equipamentos.D_E_L_E_T_) = ""N"") And 
                        ((favoritos.D_E_L_E_T_)= ""N"") And 
                        ((favoritos.U_S_E_R_)=" & bancodedados.IdUsuarioLogado & "))
                    ) TABELA
                    WHERE grupo = " & tIDGrupo & " or grupoprincipal = " & lIDGrupo & " ORDER BY titulo ASC"


                Dim comandodispositivo = New OleDb.OleDbCommand(SegundoComando, conn)
                Dim readerdispositivo As OleDb.OleDbDataReader = comandodispositivo.ExecuteReader()

                While readerdispositivo.Read()
                    Dim tIDDEquipamento As String = readerdispositivo.Item("ID").ToString
                    Dim tNomeDEquipamento As String = readerdispositivo.Item("Titulo").ToString
                    Dim tTipoDEquipamento As String = readerdispositivo.Item("tipo").ToString
                    Dim tImagemEquipamento As String = readerdispositivo.Item("imagem").ToString
                    Dim CodImagem As Integer = CodigoImagem(ListaImagens24x24, tImagemEquipamento)

                    Dim itemz22 As New ToolStripMenuItem
                    itemz22.Name = "Dispositivo" & tIDDEquipamento
                    itemz22.Tag = tTipoDEquipamento.ToUpper & "#" & tIDDEquipamento
                    ' Every favorite device shows the favorites icon instead of its own stored
                    ' image.
                    itemz22.Image = My.Resources.favoritos_24x24
                    itemz22.Text = tNomeDEquipamento
                    itemz1.DropDownItems.Add(itemz22)
                    AddHandler itemz22.Click, AddressOf ExecutaMenuClick
                End While
                readerdispositivo.Close()

                ' Passing "favoritos" switches the sub-level to the user's favorites queries and
                ' to the favorites icon.
                ListaTodosSubDispositivos(IIDGrupo:=tIDGrupo, Menus:=itemz1, Tabela:="favoritos")

            End While
            readergrupo.Close()


            'Procurar favorito cloud do usuario.
            Dim comandoCloud As String = "Select nome,titulo FROM favoritoscloud WHERE D_E_L_E_T_='N' AND U_S_E_R_ = " & bancodedados.IdUsuarioLogado

            ' Cloud favorites are appended after all group items; each one is named after its nome
            ' column and tagged "CLOUD#" plus that name, which ExecutaMenuClick strips back off.
            Dim comandogrupoCloud = New OleDb.OleDbCommand(comandoCloud, conn)
            Dim readergrupoCloud As OleDb.OleDbDataReader = comandogrupoCloud.ExecuteReader()

            While readergrupoCloud.Read()

                Dim tNomeCloud As String = readergrupoCloud.Item("nome").ToString
                Dim tTituloCloud As String = readergrupoCloud.Item("titulo").ToString

                itemz1 = New ToolStripMenuItem
                itemz1.Name = tNomeCloud
                itemz1.Text = tTituloCloud
                itemz1.Image = My.Resources.favoritos_24x24
                itemz1.Tag = "CLOUD#" & tNomeCloud

                Me.MenusFavoritos.Items.Add(itemz1)
                AddHandler itemz1.Click, AddressOf ExecutaMenuClick

            End While

            readergrupo.Close()
            conn.Close()


        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
        End Try

    End Sub

    ''' <summary>
    ''' Adds each direct subgroup of IIDGrupo as a child of Menus, with that subgroup's devices
    ''' beneath it. It goes only one level deep and does not call itself. An empty Tabela lists all
    ''' live devices; any other value restricts the result to the logged-in user's favorites.
    ''' </summary>
    Public Sub ListaTodosSubDispositivos(IIDGrupo As Integer, Menus As ToolStripMenuItem, Optional Tabela As String = "")
        Try

            Dim conn As New OleDb.OleDbConnection(bancodedados.CONNECTION_STRING)
            Dim Comando As String = ""
            Dim SegundoComando As String = ""

            conn.Open()

            If Tabela = "" Then
                ' The inner join with equipamentos keeps only subgroups that hold at least one
                ' live device. A subgroup with three devices yields three identical rows, which
                ' DISTINCT reduces to one because both deleted flags are "N".
                Comando = "SELECT * FROM (
                                SELECT DISTINCT grupos.id AS IDGRUPO, grupos.grupoprincipal AS GRUPOPRINCIPAL, grupos.titulo AS NOMEGRUPO, grupos.tipo AS TIPOGRUPO, grupos.D_E_L_E_T_, equipamentos.D_E_L_E_T_
                                FROM grupos INNER JOIN equipamentos ON grupos.id = equipamentos.grupo
                                WHERE (((grupos.grupoprincipal)=" & IIDGrupo & ") AND ((grupos.D_E_L_E_T_)=""N"") AND ((equipamentos.D_E_L_E_T_)=""N"")) 
                                ORDER BY grupos.titulo                                                                 
                                ) TABELA
                                ORDER BY GRUPOPRINCIPAL,NOMEGRUPO"
            Else
                ' In addition, the subgroup must appear as idGrupo in one of the logged-in user's
                ' non-deleted favorites.
                Comando = "SELECT * FROM (
                                SELECT DISTINCT grupos.id AS IDGRUPO, grupos.grupoprincipal AS GRUPOPRINCIPAL, grupos.titulo AS NOMEGRUPO, grupos.tipo AS TIPOGRUPO, grupos.D_E_L_E_T_, equipamentos.D_E_L_E_T_
                                FROM (grupos 
                                INNER JOIN equipamentos ON grupos.id = equipamentos.grupo)
                                INNER JOIN favoritos ON equipamentos.grupo = favoritos.idGrupo
                                WHERE (
                                ((grupos.grupoprincipal)=" & IIDGrupo & ") AND 
                                ((grupos.D_E_L_E_T_)=""N"") AND 
                                ((equipamentos.D_E_L_E_T_)=""N"")  AND 
                                ((favoritos.D_E_L_E_T_)= ""N"") AND 
                                ((favoritos.U_S_E_R_)=" & bancodedados.IdUsuarioLogado & "))
                                ORDER BY grupos.titulo                                                                 
                                ) TABELA
                                ORDER BY GRUPOPRINCIPAL,NOMEGRUPO"

            End If

            Dim comandogrupo = New OleDb.OleDbCommand(Comando, conn)
            Dim readergrupo As OleDb.OleDbDataReader = comandogrupo.ExecuteReader()

            While readergrupo.Read()

                Dim tIDGrupo As String = readergrupo.Item("IDGRUPO").ToString
                Dim tNomeGrupo As String = readergrupo.Item("NOMEGRUPO").ToString
                Dim tTipoCGrupo As String = readergrupo.Item("TIPOGRUPO").ToString
                Dim lIDGrupo As Integer = IIf(IsDBNull(readergrupo.Item("GRUPOPRINCIPAL")), 0, readergrupo.Item("GRUPOPRINCIPAL").ToString)
                ' The parent name is left empty, so the IIf below yields just the subgroup name;
                ' subgroup items get no click handler.
                Dim lNomeGrupoPrincipal As String = ""
                Dim item4 = New ToolStripMenuItem
                item4.Name = "Grupo" & tIDGrupo
                item4.Text = IIf(lNomeGrupoPrincipal = "", "", lNomeGrupoPrincipal & " > ") & tNomeGrupo & ""
                item4.Image = My.Resources.grupo16x16
                item4.Tag = "CONEXOES#" & tIDGrupo
                Menus.DropDownItems.Add(item4)

                If Tabela = "" Then
                    SegundoComando = "SELECT * FROM (
                                      SELECT id,grupo,titulo,tipo,imagem FROM equipamentos WHERE D_E_L_E_T_ = 'N'
                                      ) TABELA
                                      WHERE grupo = " & tIDGrupo & " ORDER BY titulo ASC"
                Else
                    ' Same favorites join as the favorites menu uses for devices, but filtered
                    ' only by this subgroup's id.
                    SegundoComando = "SELECT * FROM (
                    SELECT equipamentos.id, equipamentos.grupo, equipamentos.titulo, equipamentos.tipo, equipamentos.imagem
                    From equipamentos 
                    INNER Join favoritos ON equipamentos.id = favoritos.idEquipamentos AND equipamentos.grupo = favoritos.idGrupo
                    WHERE(
                    ((equipamentos.D_E_L_E_T_) = ""N"") And 
                    ((favoritos.D_E_L_E_T_)= ""N"") And 
                    ((favoritos.U_S_E_R_)=" & bancodedados.IdUsuarioLogado & "))
                    ) TABELA
                    WHERE grupo = " & tIDGrupo & " ORDER BY titulo ASC"

                End If

                Dim comandodispositivo = New OleDb.OleDbCommand(SegundoComando, conn)
                Dim readerdispositivo As OleDb.OleDbDataReader = comandodispositivo.ExecuteReader()

                While readerdispositivo.Read()
                    Dim tIDDEquipamento As String = readerdispositivo.Item("ID").ToString
                    Dim tNomeDEquipamento As String = readerdispositivo.Item("Titulo").ToString
                    Dim tTipoDEquipamento As String = readerdispositivo.Item("tipo").ToString
                    Dim tImagemEquipamento As String = readerdispositivo.Item("imagem").ToString
                    Dim CodImagem As Integer = CodigoImagem(ListaImagens24x24, tImagemEquipamento)

                    Dim item7 As New ToolStripMenuItem
                    item7.Name = "Dispositivo" & tIDDEquipamento
                    item7.Tag = tTipoDEquipamento.ToUpper & "#" & tIDDEquipamento
                    item7.Text = tNomeDEquipamento
                    ' Only the exact value "favoritos" (case-insensitive here) chooses the
                    ' favorites icon; any other non-empty Tabela still uses the favorites queries
                    ' but shows the device's stored image.
                    If Tabela = "favoritos" Then
                        item7.Image = My.Resources.favoritos_24x24
                    Else
                        item7.Image = My.Resources.ResourceManager.GetObject(tImagemEquipamento)
                    End If
                    item4.DropDownItems.Add(item7)
                    AddHandler item7.Click, AddressOf ExecutaMenuClick
                End While
                readerdispositivo.Close()

            End While
            readergrupo.Close()
            conn.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow(Idiomas._OcorreuErro, ex.Message, "erro64x64")
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches a menu click from the item's late-bound Text and Tag, so it serves any
    ''' ToolStripItem created in this file. The order of checks is: empty or "conexoes" tags, then
    ''' "editorsql", then "cloud#", and finally a "TIPO#id" device key.
    ''' </summary>
    Private Sub ExecutaMenuClick(sender As Object, e As EventArgs)

        Dim Existe As Boolean = False
        Dim Texto As String = sender.text
        Dim Tag As String = sender.tag

        ' Group items, whose tag is "CONEXOES#id", and items with an empty tag fall through to the
        ' Else branch, which only blanks the search box.
        If Tag <> "" And Not Tag.ToLower.Contains("conexoes") Then

            If Tag.ToLower.Contains("editorsql") Then
                dispositivos.AbrirConexaoGrupoEditorSQL(Tag, Me.ControleTab, Nothing)
            ElseIf Tag.ToLower.Contains("cloud#") Then
                ' For "CLOUD#abc", InStr finds "#" at position 6, and Mid from position 7 returns
                ' "abc"; a length of Len(Tag) is longer than what remains, and Mid simply stops at
                ' the end of the string.
                Dim TagCloud As String = Mid(Tag, InStr(Tag, "#") + 1, Len(Tag))
                dispositivos.ConectarCloud(TagCloud, Texto)
            Else

                ' Requires a "#" in Tag: for "X#12", InStr gives 2, so Tipo = "X" and Numero =
                ' "12". Without a "#", InStr returns 0 and Mid is called with length -1, which
                ' raises an exception.
                Dim Tipo As String = Mid(Tag, 1, InStr(Tag, "#") - 1)
                Dim Numero As String = Mid(Tag, InStr(Tag, "#") + 1, Len(Tag))


                'Verifica se já existe uma guia no programa para uma determinada conexão
                For Each B As Control In ControleTab.TabPages
                    ' A device that is already open has a tab whose Tag equals the item's Tag, so
                    ' the existing tab is selected instead of opening a second connection.
                    If B.Tag.ToUpper = Tag Then
                        Me.ControleTab.SelectedTab = B
                        Existe = True
                        Exit For
                    End If
                Next

                ' A new connection is opened only when no tab matched; the tab control gets the
                ' focus and the search box is set to a single space before the call.
                If Existe = False Then
                    Me.ControleTab.Focus()
                    Me.cmbTextoPesquisa.Text = " "
                    If Tipo.ToUpper <> "CONEXOES" Then
                        dispositivos.ConectarDispositivo(Numero, Tag, False, 0, False, False)
                    End If
                End If

            End If

        Else
            Me.cmbTextoPesquisa.Text = " "
        End If

    End Sub

    ''' <summary>
    ''' Returns True when the group holds any device whose deleted flag is 'N'; the loop reads every
    ''' row although the first one already decides the result.
    ''' </summary>
    Public Function ExisteEquipamentos(IIDGrupo As Integer) As Boolean
        Dim Existe As Boolean = False
        Dim conn As New OleDb.OleDbConnection(bancodedados.CONNECTION_STRING)
        Dim Comando As String = ""

        conn.Open()

        Comando = "SELECT id FROM equipamentos WHERE D_E_L_E_T_ = 'N' AND grupo = " & IIDGrupo
        Dim comandoBusca = New OleDb.OleDbCommand(Comando, conn)
        Dim reader As OleDb.OleDbDataReader = comandoBusca.ExecuteReader()

        While reader.Read()
            Existe = True
        End While

        reader.Close()
        conn.Close()

        Return Existe
    End Function

    ''' <summary>
    ''' Returns True when any live group names IIDGrupo as its parent and stops at the first row. It
    ''' counts subgroups even if they have no devices, whereas ListaTodosSubDispositivos shows only
    ''' subgroups with devices.
    ''' </summary>
    Public Function ExisteSubGrupo(IIDGrupo As Integer) As Boolean
        Dim Existe As Boolean = False
        Dim conn As New OleDb.OleDbConnection(bancodedados.CONNECTION_STRING)
        Dim Comando As String = ""

        conn.Open()

        Comando = "SELECT id FROM grupos WHERE D_E_L_E_T_ = 'N' AND grupoprincipal = " & IIDGrupo
        Dim comandoBusca = New OleDb.OleDbCommand(Comando, conn)
        Dim reader As OleDb.OleDbDataReader = comandoBusca.ExecuteReader()

        While reader.Read()
            Existe = True
            Exit While
        End While

        reader.Close()
        conn.Close()

        Return Existe
    End Function

    Private Sub LblSairSim_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Me.Close()
    End Sub

    Private Sub FrmTelaInicial_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' Keeps the user label aligned to the right edge after a resize: the form width minus the
        ' label width minus HTLEFT.
        Me.lblUsuario.Left = (Me.Width - Me.lblUsuario.Width) - HTLEFT
    End Sub

    Private Sub BtnJanelasFechar_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        ' Reuses the "close all windows" menu item's logic by raising its Click.
        Me.FecharTodasAsJanelasToolStripMenuItem.PerformClick()
    End Sub

    Private Sub BtnViewConsole_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim LBuscatela As String = ""
        Dim Existe As Boolean = False
        ' The Console tab is a singleton identified by the Tag "Console#CC"; the lookup and the
        ' new page must use the same string.
        For Each B As Control In Me.ControleTab.TabPages
            If B.Tag = "Console#CC" Then
                Me.ControleTab.SelectedTab = B
                Existe = True
                Exit For
            End If
        Next

        If Existe = False Then

            Dim frmconsole As New FrmConsole
            ' TopLevel must be False before the form is added to the tab page's Controls, because
            ' WinForms rejects a top-level control as a child; the missing border and maximized
            ' state make it fill the page.
            frmconsole.TopLevel = False
            frmconsole.AutoSize = False
            frmconsole.WindowState = FormWindowState.Maximized
            frmconsole.FormBorderStyle = Windows.Forms.FormBorderStyle.None

            Dim PageConsole As New TabPage
            PageConsole.Text = "Console      "
            PageConsole.Tag = "Console#CC"
            PageConsole.BackColor = Color.White
            PageConsole.ImageKey = 22
            ' Setting ImageIndex after ImageKey makes the index the setting in effect for the tab
            ' icon; it resolves against ImageList1, which is assigned to the tab control before
            ' the page is added.
            PageConsole.ImageIndex = 22

            PageConsole.Controls.Add(frmconsole)

            Me.ControleTab.ImageList = Me.ImageList1
            Me.ControleTab.TabPages.Add(PageConsole)
            Me.ControleTab.SelectedTab = PageConsole

            frmconsole.Show()
            ' Clearing the local variable does not close the form; the tab page's Controls
            ' collection still holds it.
            frmconsole = Nothing

        End If
    End Sub

    Private Sub BtnViewTelnet_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)

    End Sub

    Private Sub BtnViewImagens_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)

    End Sub

    ''' <summary>
    ''' Same singleton-tab pattern as the console, keyed by the Tag "Hitorico#HH"; the lookup and
    ''' the new page must match exactly for an existing History tab to be reused.
    ''' </summary>
    Private Sub BtnViewHistorico_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        Dim LBuscatela As String = ""
        Dim Existe As Boolean = False
        For Each B As Control In Me.ControleTab.TabPages
            If B.Tag = "Hitorico#HH" Then
                Me.ControleTab.SelectedTab = B
                Existe = True
                Exit For
            End If
        Next

        If Existe = False Then

            Dim frmhistorico As New FrmHistorico
            frmhistorico.TopLevel = False
            frmhistorico.WindowState = FormWindowState.Maximized
            frmhistorico.FormBorderStyle = Windows.Forms.FormBorderStyle.None

            Dim PageHistorico As New TabPage
            ' The tab caption comes from the localized Idiomas._Historico string; the trailing
            ' spaces leave room after the caption text.
            PageHistorico.Text = Idiomas._Historico & "      "
            PageHistorico.Tag = "Hitorico#HH"
            PageHistorico.BackColor = Color.White
            PageHistorico.ImageKey = 22
            PageHistorico.ImageIndex = 22

            PageHistorico.Controls.Add(frmhistorico)

            Me.ControleTab.ImageList = Me.ImageList1
            Me.ControleTab.TabPages.Add(PageHistorico)
            Me.ControleTab.SelectedTab = PageHistorico

            frmhistorico.Show()
            frmhistorico = Nothing

        End If
    End Sub

    Private Sub BtnAjudaSobre_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs)
        ' Shows the default instance of FrmSobre modally, so the main form is blocked until it
        ' closes.
        FrmSobre.ShowDialog()
    End Sub

    Private Sub CapturarTelaAtivaToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles CapturarTelaAtivaToolStripMenuItem.Click

        ' Opens the small capture-toolbar window first, without keeping it above other windows.
        Dim FormCrop As New FrmCapturarTela
        FormCrop.TopMost = False
        FormCrop.Size = New Point(390, 73)
        FormCrop.Show()


        ' Opens the capture area overlay after the toolbar.
        Dim FrmAT As New FrmAreaTela
        ' The overlay is sized to the client area of the selected tab; with no tab selected it
        ' keeps its own size.
        If ControleTab.SelectedTab IsNot Nothing Then
            FrmAT.Width = ControleTab.SelectedTab.ClientSize.Width
            FrmAT.Height = ControleTab.SelectedTab.ClientSize.Height
        End If
        FrmAT.Show()
    End Sub

End Class
