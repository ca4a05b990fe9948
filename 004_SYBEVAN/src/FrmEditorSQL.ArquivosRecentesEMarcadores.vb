' Handles the SQL editor's per-tab chores: marking a tab as edited, opening .sql files, keeping a
' recent-files list in application settings, line highlighting, go-to-line, bookmarks, a search
' dialog, and showing column details for a table chosen in the tables tree. Each per-tab action
' finds its controls by name, built from a prefix plus BtnFecharAbaAtiva.Tag, so that tag must
' identify the active tab before these handlers run. Opening a file goes through
' UpdateRecentFiles, which reorders and trims the list and then calls LoadRecentFiles to rebuild
' the menu and save the settings. Bookmarks live in the TbInfo object held in each editor's Tag,
' as line UniqueIds that GoTo maps back to line positions. Option Compare Text makes the =
' comparisons and Select Case here ignore letter case.
Option Compare Text

Imports System.Data.Common
Imports System.IO
Imports FastColoredTextBoxNS

Partial Public Class FrmEditorSQL
    Inherits System.Windows.Forms.Form

    'Legendas:
    '1-PK (Primary Key – Chave Primária) 
    '2-FK (Foreign Key – Chave Estrangeira) 
    '3-UQ (Unique – Valor Único) 
    '4-DF (Default Value – Valor Padrão) 
    '5-CK (Check – Verificar Condição) 
    '6-TR (Trigger) 

    Private Const MAX_RECENT_FILES As Integer = 30

#Region "Salvar ao editar"
    ''' <summary>
    ''' Runs on each edit and updates the "LblAlterou" label in the active tab's status strip, not
    ''' necessarily the sender's tab. If no label has that name, the changes go to a new label that
    ''' is never shown, so nothing visible happens.
    ''' </summary>
    Private Sub TxtQuery_TextChanged(sender As Object, e As TextChangedEventArgs)
        Dim TxtQuery As FastColoredTextBox = DirectCast(sender, FastColoredTextBox)
        Dim tag As String = BtnFecharAbaAtiva.Tag
        Dim LblAlterou As String = "LblAlterou" & tag
        Dim LblError = New ToolStripStatusLabel
        Dim StatusStripQuery = "StatusStripQuery" & tag

        Dim SS = DirectCast(RecursiveFindControl(ControleTabSQL, StatusStripQuery), StatusStrip)

        ' If several items match, the last one wins. The name test ignores case because of Option
        ' Compare Text.
        For Each El In SS.Items
            If El.Name = LblAlterou Then
                LblError = SS.Items.Item(El.Name)
            End If
        Next

        ' The label is reset first, so emptying the editor clears the edited marker.
        LblError.Tag = ""
        LblError.Text = ""
        LblError.ToolTipText = ""
        LblError.Image = Nothing

        If TxtQuery.Text <> "" Then
            'Não slvo
            LblError.Tag = "*"
            LblError.Text = ""
            LblError.ToolTipText = "Texto alterado"
            LblError.Image = My.Resources.lapis16x16
        End If
    End Sub

#End Region

#Region "Exportar em SQL para o banco Escolhido"
    '=================================================================================================================  
    '##############################  Exportar em SQL para o banco Escolhido  ##########################################  
    '================================================================================================================= 
    Private Sub ExportarEmSQLToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ExportarEmSQLToolStripMenuItem.Click
        ' Export is handled entirely by SalvarResultadoGridSQL.
        SalvarResultadoGridSQL()
    End Sub
#End Region

#Region "Arrastar arquivo SQL para abrir"

    Private Sub ControleTabSQL_DragDrop(sender As Object, e As DragEventArgs) Handles ControleTabSQL.DragDrop
        ' FileDrop data is an array of full paths. It goes to AbrirArquivoDragDrop, the same
        ' routine the recent-files menu uses.
        Dim files As String() = e.Data.GetData(DataFormats.FileDrop)
        AbrirArquivoDragDrop(files)
    End Sub

    Private Sub ControleTabSQL_DragEnter(sender As Object, e As DragEventArgs) Handles ControleTabSQL.DragEnter
        ' The Copy effect is granted only for file drops. DragOver checks again and sets None
        ' otherwise, so other data shows the no-drop cursor.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub

    Private Sub ControleTabSQL_DragOver(sender As Object, e As DragEventArgs) Handles ControleTabSQL.DragOver
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

#End Region

#Region "Carrega arquivos recentes"
    ''' <summary>
    ''' Rebuilds the open button's drop-down from My.Settings.RecentFiles. The clear item always
    ''' comes first, then a separator and one item per stored path, in stored order (newest first).
    ''' It also creates an empty collection when the setting is Nothing, so UpdateRecentFiles can
    ''' insert into it.
    ''' </summary>
    Private Sub LoadRecentFiles()
        Dim recentFiles As Specialized.StringCollection = My.Settings.RecentFiles

        If recentFiles Is Nothing Then
            My.Settings.RecentFiles = New Specialized.StringCollection()
            recentFiles = My.Settings.RecentFiles
        End If

        BtnQueryAbrir.DropDownItems.Clear()
        ' The clear item is added on every rebuild, so it is present even when the list is empty.
        BtnQueryAbrir.DropDownItems.Add("Limpar lista de arquivos recentes", My.Resources.clear16x16, AddressOf LimparListaDeArquivosRecentesToolStripMenuItem_Click)

        If recentFiles.Count > 0 Then
            Dim separator As New ToolStripSeparator()
            BtnQueryAbrir.DropDownItems.AddRange({separator})
            ' Each item's text is the full path. RecentFileMenuItems_Click reads that text back as
            ' the file to open, so the displayed text must stay the exact path.
            BtnQueryAbrir.DropDownItems.AddRange(
                (From filePath As String In recentFiles.Cast(Of String)()
                 Select New ToolStripMenuItem(filePath, My.Resources.sql16x16, New EventHandler(AddressOf RecentFileMenuItems_Click))).ToArray()
            )
            ' The save also stores changes UpdateRecentFiles made just before calling here. It is
            ' skipped for an empty list, which is why ClearRecentFiles saves on its own.
            My.Settings.Save()
        End If
    End Sub

#End Region

#Region "Limpar Lista de arquivos recentes"
    ''' <summary>
    ''' Leaves the menu with only the clear item and empties and saves the stored list.
    ''' </summary>
    Private Sub ClearRecentFiles()
        BtnQueryAbrir.DropDownItems.Clear()
        BtnQueryAbrir.DropDownItems.Add("Limpar lista de arquivos recentes", My.Resources.clear16x16, AddressOf LimparListaDeArquivosRecentesToolStripMenuItem_Click)

        My.Settings.RecentFiles.Clear()
        My.Settings.Save()
    End Sub
#End Region

#Region "Update na lista de arquivos recentes"
    ''' <summary>
    ''' Keeps most-recently-used order. For example, [a,b,c] with b reopened becomes [a,c], then
    ''' [b,a,c]. A new path added to a full list of 30 makes 31 entries, and the loop drops the
    ''' oldest. It relies on LoadRecentFiles having created the collection.
    ''' </summary>
    Private Sub UpdateRecentFiles(ByVal filePath As String)
        Dim recentFiles As Specialized.StringCollection = My.Settings.RecentFiles

        ' StringCollection.Contains compares exactly, so a path that differs only in letter case
        ' is stored as a separate entry.
        If recentFiles.Contains(filePath) Then
            recentFiles.Remove(filePath)
        End If

        recentFiles.Insert(0, filePath)

        ' Removing at index MAX_RECENT_FILES repeatedly trims from the tail until exactly 30
        ' remain.
        While recentFiles.Count > MAX_RECENT_FILES
            recentFiles.RemoveAt(MAX_RECENT_FILES)
        End While

        ' The list is non-empty after the insert, so this rebuild also saves the settings.
        LoadRecentFiles()
    End Sub
#End Region

#Region "Abri arquivo recente do menu Lista de arquivos recentes"
    Private Sub RecentFileMenuItems_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim menuItem As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        ' The item's text is the stored path. It is wrapped in a one-element array so the
        ' drag-and-drop opener can be reused.
        Dim filePath As String() = {DirectCast(menuItem.Text, String)}
        AbrirArquivoDragDrop(filePath)
    End Sub
#End Region

#Region "Abrir arquivo SQL"
    ''' <summary>
    ''' For each file chosen in the dialog, either switches to a tab already showing it or creates a
    ''' new tab and loads it. Any exception logs the error, shows a popup and skips the remaining
    ''' selected files.
    ''' </summary>
    Private Sub BtnQueryAbrir_ButtonClick(sender As Object, e As EventArgs) Handles BtnQueryAbrir.ButtonClick
        Try
            Dim Existe As Boolean = False
            AbrirDialogo.Title = "Abrir arquivo SQL"
            AbrirDialogo.FileName = ""
            AbrirDialogo.DefaultExt = "*.sql"
            AbrirDialogo.Filter = "SQL|*.sql"
            AbrirDialogo.Multiselect = True

            If AbrirDialogo.ShowDialog() = DialogResult.OK Then
                For Each arquivo As String In AbrirDialogo.FileNames
                    ' Reset for each file, so one match does not carry over to the next file.
                    Existe = False

                    For Each tp As Control In ControleTabSQL.TabPages
                        ' Tabs opened from files have the full path as their caption (set below),
                        ' so a case-insensitive caption match means the file is already open.
                        If tp.Text.ToLower = arquivo.ToLower Then
                            ControleTabSQL.SelectedTab = tp
                            Existe = True
                            Exit For
                        End If
                    Next

                    If Not Existe Then
                        ' PerformClick runs the new-tab handler synchronously. That handler has to
                        ' set BtnFecharAbaAtiva.Tag to the new tab's suffix before the name
                        ' lookups below.
                        BtnQueryNovo.PerformClick()

                        Dim tag As String = BtnFecharAbaAtiva.Tag
                        Dim TabPageNome As String = "TabPage" & tag
                        Dim TxtQuery As String = "TxtQuery" & tag
                        Dim StatusStripQuery As String = "StatusStripQuery" & tag
                        Dim LblArquivo As String = "LblArquivo" & tag
                        Dim LblError As String = "LblError" & tag
                        Dim LblArq = New ToolStripStatusLabel
                        Dim LblErr = New ToolStripStatusLabel

                        Dim TP = DirectCast(RecursiveFindControl(ControleTabSQL, TabPageNome), TabPage)
                        Dim FCTBtxt = DirectCast(RecursiveFindControl(ControleTabSQL, TxtQuery), FastColoredTextBox)
                        Dim SS = DirectCast(RecursiveFindControl(ControleTabSQL, StatusStripQuery), StatusStrip)

                        ' LblArq and LblErr keep their detached defaults when no item in the strip
                        ' has the expected name.
                        For Each El In SS.Items
                            If El.Name = LblArquivo Then
                                LblArq = SS.Items.Item(El.Name)
                            End If
                            If El.Name = LblError Then
                                LblErr = SS.Items.Item(El.Name)
                            End If
                        Next

                        ' Every line gets a trailing space and CRLF. For example, lines "SELECT 1"
                        ' and "FROM t" become "SELECT 1 \r\nFROM t \r\n" in the editor.
                        Dim linhas As String() = File.ReadAllLines(arquivo)
                        For Each linha As String In linhas
                            FCTBtxt.Text &= linha & " " & vbCrLf
                        Next

                        ' Puts the caret back at the start of the text after loading.
                        FCTBtxt.SelectionStart = 0
                        LblArq.Text = arquivo
                        TP.Text = arquivo
                        BtnFecharAbaAtiva.ToolTipText = TP.Text
                        ' Only files opened into new tabs move to the front of the recent list.
                        ' Selecting an already-open tab does not.
                        UpdateRecentFiles(arquivo)
                    End If
                Next
            End If
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow("Erro", ex.Message, "erro64x64")
        End Try
    End Sub
#End Region

#Region "Colocar em destaque a linha atual"
    ''' <summary>
    ''' Flips the toggle button and stores the colour in currentLineColor, then applies it to the
    ''' active editor. Transparent hides the highlight; ARGB (100,210,210,255) is a translucent
    ''' light blue. Exceptions are ignored.
    ''' </summary>
    Private Sub BtHighlightCurrentLine_Click(sender As Object, e As EventArgs) Handles BtHighlightCurrentLine.Click
        Try
            Dim tag As String = BtnFecharAbaAtiva.Tag
            Dim TxtQuery As String = "TxtQuery" & tag
            Dim FCTBtxt As FastColoredTextBox = DirectCast(RecursiveFindControl(ControleTabSQL, TxtQuery), FastColoredTextBox)

            If BtHighlightCurrentLine.Checked Then
                BtHighlightCurrentLine.Checked = False
                currentLineColor = Color.Transparent
            Else
                BtHighlightCurrentLine.Checked = True
                currentLineColor = Color.FromArgb(100, 210, 210, 255)
            End If

            FCTBtxt.CurrentLineColor = currentLineColor

            If FCTBtxt IsNot Nothing Then
                FCTBtxt.Invalidate()
            End If

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Ir para linha"
    ''' <summary>
    ''' Opens FastColoredTextBox's own go-to-line dialog for the active editor. Does nothing when
    ''' there are no tabs.
    ''' </summary>
    Private Sub BtnIrPara_Click(sender As Object, e As EventArgs) Handles BtnIrPara.Click
        If ControleTabSQL.TabCount = 0 Then
            Exit Sub
        End If

        Dim tag As String = BtnFecharAbaAtiva.Tag
        Dim TxtQuery As String = "TxtQuery" & tag

        Dim FCTBtxt As FastColoredTextBox = DirectCast(RecursiveFindControl(ControleTabSQL, TxtQuery), FastColoredTextBox)

        If FCTBtxt IsNot Nothing Then
            FCTBtxt.ShowGoToDialog()
        End If
    End Sub
#End Region

#Region "Marcador"

#Region "Adicionar Marcador"
    ''' <summary>
    ''' Bookmarks the caret's line by its UniqueId rather than its index, so the mark stays on that
    ''' line when lines above are added or removed. The id is added to both TbInfo lists together,
    ''' and the check on bookmarksLineId stops duplicates. The editor's Tag must hold a TbInfo.
    ''' </summary>
    Private Sub BookmarkPlusButton_Click(sender As Object, e As EventArgs) Handles BookmarkPlusButton.Click
        If ControleTabSQL.TabCount = 0 Then
            Exit Sub
        End If

        Dim tag As String = BtnFecharAbaAtiva.Tag
        Dim TxtQuery As String = "TxtQuery" & tag
        Dim FCTBtxt As FastColoredTextBox = DirectCast(RecursiveFindControl(ControleTabSQL, TxtQuery), FastColoredTextBox)

        If FCTBtxt IsNot Nothing Then
            Dim infoTb = TryCast(FCTBtxt.Tag, TbInfo)
            Dim lineId As Integer = FCTBtxt(FCTBtxt.Selection.Start.iLine).UniqueId

            If Not infoTb.bookmarksLineId.Contains(lineId) Then
                infoTb.bookmarks.Add(lineId)
                infoTb.bookmarksLineId.Add(lineId)
                ' Invalidate repaints the editor so the bookmark change is drawn.
                FCTBtxt.Invalidate()
            End If
        End If
    End Sub
#End Region

#Region "Remover marcador"
    ''' <summary>
    ''' Mirrors the add handler: removes the caret line's UniqueId from both TbInfo lists, and only
    ''' if it was bookmarked.
    ''' </summary>
    Private Sub BookmarkMinusButton_Click(sender As Object, e As EventArgs) Handles BookmarkMinusButton.Click
        If ControleTabSQL.TabCount = 0 Then
            Exit Sub
        End If

        Dim tag As String = BtnFecharAbaAtiva.Tag
        Dim TxtQuery As String = "TxtQuery" & tag
        Dim FCTBtxt As FastColoredTextBox = DirectCast(RecursiveFindControl(ControleTabSQL, TxtQuery), FastColoredTextBox)

        If FCTBtxt IsNot Nothing Then
            Dim infoTb = TryCast(FCTBtxt.Tag, TbInfo)
            Dim lineId As Integer = FCTBtxt(FCTBtxt.Selection.Start.iLine).UniqueId

            If infoTb.bookmarksLineId.Contains(lineId) Then
                infoTb.bookmarks.Remove(lineId)
                infoTb.bookmarksLineId.Remove(lineId)
                FCTBtxt.Invalidate()
            End If
        End If
    End Sub
#End Region

#Region "Todos os marcadores"
    ''' <summary>
    ''' Rebuilds the bookmark menu each time it opens, so it reflects the current TbInfo lists. The
    ''' label shows the stored UniqueId plus one; for example, id 4 appears as "Linha 5".
    ''' </summary>
    Private Sub GotoButton_DropDownOpening(sender As Object, e As EventArgs) Handles GotoButton.DropDownOpening
        If ControleTabSQL.TabCount = 0 Then
            Exit Sub
        End If

        Dim tag As String = BtnFecharAbaAtiva.Tag
        Dim TxtQuery As String = "TxtQuery" & tag
        Dim FCTBtxt As FastColoredTextBox = DirectCast(RecursiveFindControl(ControleTabSQL, TxtQuery), FastColoredTextBox)

        If FCTBtxt IsNot Nothing Then
            GotoButton.DropDownItems.Clear()

            Dim infoTb = TryCast(FCTBtxt.Tag, TbInfo)

            For i As Integer = 0 To infoTb.bookmarks.Count - 1
                Dim item = GotoButton.DropDownItems.Add("Linha " & (infoTb.bookmarks(i) + 1))
                ' The tag keeps the editor and the position in the bookmarks list, not the id.
                ' GoTo reads the id when clicked and checks that the position is still in range.
                item.Tag = New BookmarkInfo() With {.tb = FCTBtxt, .iBookmark = i}

                ' The sender's Tag is an Object passed to a BookmarkInfo parameter, which relies
                ' on implicit conversion being allowed.
                AddHandler item.Click, Sub(o, a)
                                           [GoTo]((TryCast(o, ToolStripItem)).Tag)
                                       End Sub
            Next
        End If
    End Sub

    ''' <summary>
    ''' Jumps to a bookmarked line. The editor found for the active tab is replaced by the
    ''' bookmark's own editor, so the jump happens where the bookmark was made. If no line still has
    ''' the stored UniqueId, for example because the line was deleted, nothing moves.
    ''' </summary>
    Private Sub [GoTo](ByVal bookmark As BookmarkInfo)
        If ControleTabSQL.TabCount = 0 Then
            Exit Sub
        End If

        Dim tag As String = BtnFecharAbaAtiva.Tag
        Dim TxtQuery As String = "TxtQuery" & tag
        Dim FCTBtxt As FastColoredTextBox = DirectCast(RecursiveFindControl(ControleTabSQL, TxtQuery), FastColoredTextBox)

        If FCTBtxt IsNot Nothing Then
            Dim infoTb = TryCast(bookmark.tb.Tag, TbInfo)
            Try
                FCTBtxt = bookmark.tb
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Popup.PopupShow("Erro", ex.Message, "erro64x64")
                Exit Sub
            End Try

            'find line
            If bookmark.iBookmark >= 0 AndAlso bookmark.iBookmark < infoTb.bookmarks.Count Then
                Dim lineId As Integer = infoTb.bookmarks(bookmark.iBookmark)

                ' Linear scan, because a UniqueId must be matched line by line to find its current
                ' index.
                For i As Integer = 0 To FCTBtxt.LinesCount - 1
                    If FCTBtxt(i).UniqueId = lineId Then
                        ' Puts the caret at column 0 of the found line, scrolls it into view, then
                        ' repaints.
                        FCTBtxt.Selection.Start = New Place(0, i)
                        FCTBtxt.DoSelectionVisible()
                        FCTBtxt.Invalidate()
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
#End Region

#End Region

#Region "Pesquisa no google"
    ''' <summary>
    ''' With no tabs the search dialog opens empty. Otherwise it is pre-filled with the active
    ''' editor's selected text.
    ''' </summary>
    Private Sub BtnGoogle_Click(sender As Object, e As EventArgs) Handles BtnGoogle.Click
        If ControleTabSQL.TabCount = 0 Then
            FrmBuscarGoogle.ShowDialog()
            Exit Sub
        End If

        Dim tag As String = BtnFecharAbaAtiva.Tag
        Dim TxtQuery As String = "TxtQuery" & tag
        Dim FCTBtxt As FastColoredTextBox = DirectCast(RecursiveFindControl(ControleTabSQL, TxtQuery), FastColoredTextBox)
        FrmBuscarGoogle.TxtFrase.Text = FCTBtxt.SelectedText
        FrmBuscarGoogle.ShowDialog()
    End Sub
#End Region

#Region "Funções para o treeview de tabelas"

#Region "Textbox procurar tabela"
    Private Sub TxtProcurarTabela_GotFocus(sender As Object, e As EventArgs) Handles TxtProcurarTabela.GotFocus
        ' Switches the search box text to black whenever it gets focus.
        TxtProcurarTabela.ForeColor = Color.Black
    End Sub
#End Region

#Region "Exibir detalhes do item selecionado no treeview de tabelas"
    '=======================================================================================================================================================  
    '##############################  Exibir detalhes do item selecionado no treeview de tabelas  ############################################################  
    '=======================================================================================================================================================  
    Private Sub ToolStripMenuDetalhes_Click(sender As Object, e As EventArgs) Handles ToolStripMenuDetalhes.Click
        ' Only nodes at level 1 (children of top-level nodes) are handled. Any other level returns
        ' without opening the form.
        Dim node As TreeNode = TvTabelas.SelectedNode

        'Somente campos das tabelas podem ser visualizados
        If node.Level <> 1 Then
            Exit Sub
        End If

        Dim frm = New FrmEditorSQLCampos()
        With frm
            .Text = "Detalhes da tabela " & node.Text
            ' The selected database type picks the loader. "", "ORACLE" and any unlisted value
            ' fill nothing, and the dialog still opens with an empty list.
            Dim connection_string As String = FuncoesSQL.TIPO_BANCO_SELECIONADO

            Select Case connection_string

                Case ""
                    Exit Select
                Case "MS SQL SERVER"
                    'SQL
                    PopularCamposSQLListview(node, .ListView1)
                Case "MS ACCESS"
                    PopularCamposAccessListview(node, .ListView1)
                Case "SQLITE"
                    PopularCamposSQLiteListview(node, .ListView1)
                Case "MYSQL"
                    PopularCamposMySQLListview(node, .ListView1)
                Case "ORACLE"
                    Exit Select
                Case "POSTGRES"
                    PopularCamposPostgresListview(node, .ListView1)
            End Select

            ' Shown modally after the list has been filled.
            frm.ShowDialog()

        End With
    End Sub
#End Region

#Region "Preencher o treeview com os dados da tabela selecionada"
    ''' <summary>
    ''' Lists one row per column of the named table from INFORMATION_SCHEMA.COLUMNS, ordered by
    ''' ordinal position. The last value is the name of a constraint from KEY_COLUMN_USAGE on that
    ''' table and column, so it can name any key constraint type. NULL fields become empty strings.
    ''' While loading, the node shows a translated suffix, and Finally restores its plain name even
    ''' when the load fails.
    ''' </summary>
    Public Sub PopularCamposSQLListview(e As TreeNode, lv As ListView)

        Dim tabela As String = e.Text

        Try
            ' For example, a node "Clientes" reads "Clientes (suffix text)" until the Finally
            ' block runs.
            e.Text = tabela & " (" & TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10053") & ")"

            Dim dr As SqlClient.SqlDataReader
            Dim cn = New SqlClient.SqlConnection(FuncoesSQL.CONNECTION_STRING_SQL)
            Dim cm As SqlClient.SqlCommand = cn.CreateCommand
            cm.CommandText = "SELECT ORDEM,CAMPO,UPPER(TIPO) TIPO,TAMANHO,NULO,PADRAO,PRIMARIA" & vbNewLine &
                             "FROM (" & vbNewLine &
                             "SELECT A.ORDINAL_POSITION 'ORDEM'" & vbNewLine &
                             ",A.COLUMN_NAME 'CAMPO'" & vbNewLine &
                             ",A.DATA_TYPE 'TIPO'" & vbNewLine &
                             ",A.CHARACTER_MAXIMUM_LENGTH 'TAMANHO'" & vbNewLine &
                             ",CASE WHEN IS_NULLABLE = 'NO' THEN ' NOT NULL ' ELSE ' NULL ' END 'NULO'" & vbNewLine &
                             ",A.COLUMN_DEFAULT 'PADRAO'" & vbNewLine &
                             ",(SELECT CONSTRAINT_NAME FROM INFORMATION_SCHEMA.KEY_COLUMN_USAGE B WHERE A.TABLE_NAME=B.TABLE_NAME AND A.COLUMN_NAME=B.COLUMN_NAME) 'PRIMARIA'" & vbNewLine &
                             "FROM INFORMATION_SCHEMA.COLUMNS A WHERE A.TABLE_NAME=@tabela" & vbNewLine &
                             ") TABELAS" & vbNewLine &
                             "ORDER BY ORDEM"
            ' The table name is sent as a parameter rather than being concatenated into the SQL
            ' text.
            cm.Parameters.AddWithValue("@tabela", tabela)
            cn.Open()
            dr = cm.ExecuteReader()
            lv.Items.Clear()
            While dr.Read()

                Dim columnOrder As String = ""
                Dim columnName As String = ""
                Dim columnType As String = ""
                Dim columnSize As String = ""
                Dim columnNull As String = ""
                Dim columnsDefault As String = ""
                Dim columnsPrimary As String = ""

                ' The numeric ORDEM value is assigned to a String through implicit conversion.
                If Not IsDBNull(dr("ORDEM")) Then columnOrder = dr("ORDEM")
                If Not IsDBNull(dr("CAMPO")) Then columnName = dr("CAMPO")
                If Not IsDBNull(dr("TIPO")) Then columnType = dr("TIPO")
                If Not IsDBNull(dr("TAMANHO")) Then columnSize = dr("TAMANHO")
                If Not IsDBNull(dr("NULO")) Then columnNull = dr("NULO")
                If Not IsDBNull(dr("PADRAO")) Then columnsDefault = dr("PADRAO")
                If Not IsDBNull(dr("PRIMARIA")) Then columnsPrimary = dr("PRIMARIA")

                Dim lvi As New ListViewItem With {
                    .Text = columnOrder,
                    .ImageIndex = 0
                }
                ' Sub-items follow the query's column order: name, type, size, nullability,
                ' default, constraint.
                lvi.SubItems.Add(columnName)
                lvi.SubItems.Add(columnType)
                lvi.SubItems.Add(columnSize)
                lvi.SubItems.Add(columnNull)
                lvi.SubItems.Add(columnsDefault)
                lvi.SubItems.Add(columnsPrimary)

                lv.Items.Add(lvi)
                ' Columns are resized to their content after each row. The final header-size
                ' resize afterwards keeps headers wider than the data from being clipped.
                lv.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
            End While

            lv.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)

            dr.Close()
            cm = Nothing
            cn.Close()

        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Popup.PopupShow("Erro", ex.Message, "erro64x64")
        Finally
            e.Text = tabela
        End Try
    End Sub
#End Region

#Region "Preencher o treeview com os dados da tabela selecionada"
    ''' <summary>
    ''' Reads Access column metadata through the OleDb Columns schema, restricted to the table,
    ''' sorted by ordinal position and formatted for display. The type code is translated by
    ''' FuncoesSQL.TipoDoCampo. Errors are only logged, with no popup. The node caption gets the
    ''' same temporary suffix as the SQL Server loader and is restored in Finally.
    ''' </summary>
    Public Sub PopularCamposAccessListview(e As TreeNode, lv As ListView)

        Dim rootNode As TreeNode = Nothing
        Dim tabela As String = e.Text
        rootNode = e

        e.Text = tabela & " (" & TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10053") & ")"

        Try
            Dim connection = New OleDb.OleDbConnection(FuncoesSQL.CONNECTION_STRING_SQL)
            Dim columnsDefault As String = ""
            connection.Open()

            ' The restriction array follows the schema's order of catalog, schema, table and
            ' column, so only the third entry, the table name, filters the rows.
            Dim dt As DataTable = connection.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Columns, _
                                        New Object() {Nothing, Nothing, tabela, Nothing})

            'Reordena a Datatable
            dt.SetColumnsOrder("ORDINAL_POSITION")
            ' ToTable turns the sorted view into a new table, so the row loop visits columns by
            ' position.
            dt.DefaultView.Sort = "ORDINAL_POSITION ASC"
            dt = dt.DefaultView.ToTable()

            For linha As Integer = 0 To dt.Rows.Count - 1

                Dim columnOrder As String = ""
                Dim columnName As String = ""
                Dim columnType As String = ""
                Dim columnSize As String = ""
                Dim columnNull As String = ""
                Dim columnDefault As String = ""
                Dim columnAuto As String = ""

                columnName = dt.Rows(linha)("COLUMN_NAME").ToString
                columnOrder = dt.Rows(linha)("ORDINAL_POSITION").ToString
                columnType = FuncoesSQL.TipoDoCampo(dt.Rows(linha)("DATA_TYPE").ToString)
                columnDefault = dt.Rows(linha)("COLUMN_DEFAULT").ToString
                columnNull = dt.Rows(linha)("IS_NULLABLE").ToString
                columnSize = dt.Rows(linha)("CHARACTER_MAXIMUM_LENGTH").ToString

                ' A size of "50" becomes "(50)", and an empty size stays empty. A default of "0"
                ' becomes " DEFAULT 0", and an empty default becomes a single space.
                columnSize = IIf(columnSize = "", "", "(" & columnSize & ")")
                columnNull = IIf(columnNull = "", " NULL ", " NOT NULL ")
                columnDefault = IIf(columnDefault = "", " ", " DEFAULT " & columnDefault)

                Dim lvi As New ListViewItem With {
                                       .Text = columnOrder,
                                       .ImageIndex = 0
                                   }

                lvi.SubItems.Add(columnName)
                lvi.SubItems.Add(columnType)
                lvi.SubItems.Add(columnSize)
                lvi.SubItems.Add(columnNull)
                lvi.SubItems.Add(columnDefault)
                ' columnAuto is never filled, so the last sub-item is always blank for Access.
                lvi.SubItems.Add(columnAuto)

                lv.Items.Add(lvi)
                lv.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
            Next

            lv.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
            connection.Close()
            ' The node is expanded only after a successful load, because an exception skips this
            ' line.
            rootNode.Expand()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
        Finally
            ' Restores the original node caption whatever the outcome.
            e.Text = tabela
        End Try
    End Sub
#End Region

#End Region

End Class
