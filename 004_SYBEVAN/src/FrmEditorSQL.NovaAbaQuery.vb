' Builds one new SQL query tab at runtime and supports its editor's autocomplete and file
' dragging. NovaAbaQuery works out a numeric suffix from the open tabs. It creates a split view
' with the editor, ruler and caret status strip on top, and the result grid, summary box,
' navigator and grid status strip in a collapsed bottom panel. It names every control with that
' suffix, wires handlers that all tabs share, and adds and selects the tab. The suffix is stored
' in the tab's Tag and in BtnFecharAbaAtiva.Tag, and PopupMenu_Opening reads it back to find the
' active editor by name. The autocomplete menu is filled by BuildAutocompleteMenu and kept in the
' editor's TbInfo tag.
Imports System.ComponentModel
Imports FastColoredTextBoxNS

Partial Public Class FrmEditorSQL
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each call adds exactly one tab whose controls all share the same numeric suffix. All
    ''' handlers are methods of this form, so a tab's controls are told apart only by that suffix
    ''' and by the Tag values set at the end.
    ''' </summary>
    Private Sub NovaAbaQuery()
        ' The highest Tag of the open tabs decides the suffix for every control name and for the
        ' tab Tag, which later name lookups depend on, so a tab closed in the middle leaves no twin.
        Dim contador = ControleTabSQL.TabPages.Cast(Of TabPage)().Select(Function(aba) CInt(aba.Tag)).DefaultIfEmpty().Max()

        ' Caret line, caret column, selection, error, file and modified-state labels for the
        ' editor's own status strip.
        Dim statusResultado As New ToolStripStatusLabel
        Dim statusResultado0 As New ToolStripStatusLabel
        Dim statusResultado1 As New ToolStripStatusLabel
        Dim statusError As New ToolStripStatusLabel
        Dim statusArquivo As New ToolStripStatusLabel
        Dim lblAlterou As New ToolStripStatusLabel

        Dim ToolStripGrid As New ToolStrip
        Dim btnSalvarResultado As New ToolStripButton
        Dim btnSalvarSQLResultado As New ToolStripButton
        Dim lblProcurarConsulta As New ToolStripLabel
        Dim TxtBuscarCampos As New ToolStripComboBox
        Dim txtBuscarConsulta As New ToolStripTextBox
        Dim lblRegistrosEncontrados As New ToolStripLabel
        Dim PainelGrid As New Panel

        ' Result grid for this tab; it shares the bottom panel with TxtResumo and stays out of
        ' view while Panel2 is collapsed.
        Dim DgvResultado As New DataGridView

        Dim StatusGrid As New StatusStrip
        Dim LblGridTabela As New ToolStripStatusLabel

        Dim Resources As New ComponentModel.ComponentResourceManager(GetType(FrmEditorSQL))

        Dim components As New System.ComponentModel.Container
        Dim BindingNavigator1 As New System.Windows.Forms.BindingNavigator(components)
        Dim BindingNavigatorAddNewItem As New System.Windows.Forms.ToolStripButton()
        Dim BindingNavigatorCountItem As New System.Windows.Forms.ToolStripLabel()
        Dim BindingNavigatorDeleteItem As New System.Windows.Forms.ToolStripButton()
        Dim BindingNavigatorMoveFirstItem As New System.Windows.Forms.ToolStripButton()
        Dim BindingNavigatorMovePreviousItem As New System.Windows.Forms.ToolStripButton()
        Dim BindingNavigatorSeparator As New System.Windows.Forms.ToolStripSeparator()
        Dim BindingNavigatorPositionItem As New System.Windows.Forms.ToolStripTextBox()
        Dim BindingNavigatorSeparator1 As New System.Windows.Forms.ToolStripSeparator()
        Dim BindingNavigatorMoveNextItem As New System.Windows.Forms.ToolStripButton()
        Dim BindingNavigatorMoveLastItem As New System.Windows.Forms.ToolStripButton()
        Dim BindingNavigatorSeparator2 As New System.Windows.Forms.ToolStripSeparator()
        Dim BindingNavigatorSeparator3 As New System.Windows.Forms.ToolStripComboBox()

        Dim lblValoresRegistro As New ToolStripStatusLabel
        Dim lblValoresCenter As New ToolStripStatusLabel
        Dim lblValoresStatus As New ToolStripStatusLabel
        Dim lblValoresMsg As New ToolStripStatusLabel
        Dim pBarConsultaStatus As New ToolStripProgressBar

        ' Splits the tab between the editor (Panel1) and the result area (Panel2).
        Dim resultadoSplit As New SplitContainer()
        Dim StatusStripQuery As New StatusStrip()
        Dim Regua As New Ruler()
        Dim TxtQuery As New FastColoredTextBox()
        Dim TxtResumo As New RichTextBox
        ' Left unassigned here because the menu needs the finished editor as its owner; it is
        ' created right after TxtQuery is configured.
        Dim popupMenu As AutocompleteMenu

        Dim tabRdrTeste As TabPage
        Const rcolor As Integer = 240 'para colorir o fundo da datagrid
        Const gcolor As Integer = 240
        Const bcolor As Integer = 240


        ' SplitContainer1 is only a second name for resultadoSplit, so both refer to the same
        ' control.
        Dim SplitContainer1 = resultadoSplit
        With SplitContainer1
            .Dock = DockStyle.Fill
            .Location = New Point(3, 3)
            .Margin = New Padding(5)
            ' In Visual Basic, + binds tighter than &, so contador + 1 is added first: with
            ' contador 3 the name becomes "DivisorTelasDireito4". Every name in this method is
            ' built the same way.
            .Name = "DivisorTelasDireito" & contador + 1
            .Orientation = Orientation.Horizontal
            .Panel1.BackColor = Color.Black
            .Panel1.Padding = New Padding(1, 1, 1, 1)
            ' Docking follows the reverse of add order, so the status strip (Bottom) and ruler
            ' (Top) claim their edges first. The editor, added first with Fill, then takes only
            ' the space that is left.
            .Panel1.Controls.Add(TxtQuery)
            .Panel1.Controls.Add(Regua)
            .Panel1.Controls.Add(StatusStripQuery)
            .Panel1.BorderStyle = BorderStyle.FixedSingle
            .Panel2.BackColor = Color.FromArgb(rcolor, gcolor, bcolor)
            .Panel2.Controls.Add(PainelGrid)
            .Panel2.Padding = New Padding(1, 1, 1, 1)
            .Panel2.BorderStyle = BorderStyle.FixedSingle
            ' Hiding and collapsing Panel2 gives the editor the whole tab when it opens; the
            ' result area appears only once other code expands it.
            .Panel2.Visible = False
            .Panel2Collapsed = True
            .Size = New Size(736, 645)
            ' The 289-pixel editor height is set against the 645-pixel starting size; docking
            ' later resizes the container to the tab.
            .SplitterDistance = 289
            .SplitterWidth = 6
            .TabIndex = 0
        End With

        statusResultado.BorderSides = ToolStripStatusLabelBorderSides.Right
        statusResultado.Name = "LblLinha" & contador + 1
        statusResultado.Size = New Size(33, 19)
        statusResultado.Text = "Ln 1"

        statusResultado0.BorderSides = ToolStripStatusLabelBorderSides.Right
        statusResultado0.Name = "LblColuna" & contador + 1
        statusResultado0.Size = New Size(38, 19)
        statusResultado0.Text = "Col 1"

        statusResultado1.BorderSides = ToolStripStatusLabelBorderSides.Right
        statusResultado1.Name = "LblSelecao" & contador + 1
        statusResultado1.Size = New Size(25, 19)
        statusResultado1.Text = "[0]"

        statusResultado1.BorderSides = ToolStripStatusLabelBorderSides.Right
        statusError.Name = "LblError" & contador + 1
        statusError.Size = New Size(0, 19)

        statusResultado1.BorderSides = ToolStripStatusLabelBorderSides.Right
        lblAlterou.Name = "LblAlterou" & contador + 1
        lblAlterou.Size = New Size(613, 19)
        lblAlterou.Spring = False
        lblAlterou.Text = ""
        lblAlterou.Tag = ""
        lblAlterou.TextAlign = ContentAlignment.MiddleLeft

        ' Spring makes this label absorb the strip's spare width, so the fixed 613 width is only a
        ' starting value.
        statusArquivo.Name = "LblArquivo" & contador + 1
        statusArquivo.Size = New Size(613, 19)
        statusArquivo.Spring = True
        statusArquivo.Text = "*"
        statusArquivo.TextAlign = ContentAlignment.MiddleLeft

        With ToolStripGrid
            .BackColor = Color.FromArgb(240, 240, 240)
            .GripStyle = ToolStripGripStyle.Hidden
            .Location = New Point(7, 0)
            .Name = "BarraFerramentasGrid" & contador + 1
            .Size = New Size(722, 20)
            .ImageScalingSize = New Size(16, 16)
            .TabIndex = 0
            .ShowItemToolTips = True
            .Text = "BarraFerramentasGrid" & contador + 1
            .Renderer = New OverrideControls.ToolStripOverride()
        End With

        With btnSalvarResultado
            .DisplayStyle = ToolStripItemDisplayStyle.Image
            .Image = My.Resources.salvar16x16
            .ImageTransparentColor = Color.Magenta
            .Name = "BtnResultadoSalvar" & contador + 1
            .Size = New Size(23, 22)
            .ToolTipText = "Salvar em texto"
            ' Both save buttons point at the same handlers in every tab, so those handlers cannot
            ' rely on a per-tab method to know which tab they serve.
            AddHandler .Click, AddressOf XBtnResultadoSalvarClick
        End With

        With btnSalvarSQLResultado
            .DisplayStyle = ToolStripItemDisplayStyle.Image
            .Image = My.Resources.page_excel
            .ImageTransparentColor = Color.Magenta
            .Name = "BtnResultadoSalvarSQL" & contador + 1
            .Size = New Size(23, 22)
            .ToolTipText = "Exportar para Excel"
            AddHandler .Click, AddressOf XBtnResultadoSalvarSQLClick
        End With

        With lblProcurarConsulta
            .Name = "LblProcurar" & contador + 1
            .Size = New Size(13, 22)
            .Text = "Procurar por:"
        End With

        With TxtBuscarCampos
            ' DropDownList lets the user only pick an existing entry, not type one; Sorted False
            ' keeps entries in the order they are added.
            .DropDownStyle = ComboBoxStyle.DropDownList
            .Name = "TxtCamposConsulta" & contador + 1
            .Size = New Size(121, 25)
            .FlatStyle = FlatStyle.System
            .Sorted = False
            AddHandler .SelectedIndexChanged, AddressOf XTxtCamposConsulta_SelectedIndexChanged
        End With

        With txtBuscarConsulta
            .Name = "TxtBuscarConsulta" & contador + 1
            .Size = New Size(100, 25)
            .BorderStyle = BorderStyle.FixedSingle
            .ToolTipText = "Pressione <ENTER> para procurar..."
            ' KeyDown is wired next to TextChanged because the tooltip promises that Enter starts
            ' the search.
            AddHandler .KeyDown, AddressOf XTxtBuscarConsulta_KeyDown
            AddHandler .TextChanged, AddressOf XTxtBuscarConsulta_TextChanged
        End With

        With lblRegistrosEncontrados
            .Name = "LblRegistrosEncontrados" & contador + 1
            .Size = New Size(13, 22)
            .Text = ""
        End With

        ' The summary box fills the same panel as the grid but starts hidden, so the grid shows by
        ' default; only one of the two is meant to be visible at a time.
        With TxtResumo
            .Name = "TxtResumo" & contador + 1
            .Location = New Point(12, 38)
            .Margin = New Padding(5)
            .Size = New Size(338, 298)
            .TabIndex = 1
            .Dock = DockStyle.Fill
            .Visible = False
            .ReadOnly = True
            .BackColor = Color.White
            .Multiline = True
            .ScrollBars = RichTextBoxScrollBars.Both
            .BorderStyle = BorderStyle.None
            .ShortcutsEnabled = True
            .ShowSelectionMargin = True
            .WordWrap = False
            .Font = New Font("Consolas", 9)
            .DetectUrls = True
            .EnableAutoDragDrop = False
            .Cursor = Cursors.IBeam
        End With
        AddHandler TxtResumo.MouseClick, AddressOf TxtResumo_MouseClick

        ' Same docking rule as the editor panel: the two Fill controls are added before the Top
        ' navigator and Bottom status strip, so they fill what those leave.
        PainelGrid.Controls.Add(DgvResultado)
        PainelGrid.Controls.Add(TxtResumo)
        PainelGrid.Controls.Add(BindingNavigator1)
        PainelGrid.Controls.Add(StatusGrid)
        PainelGrid.Location = New Point(12, 38)
        PainelGrid.Margin = New Padding(5)
        PainelGrid.Name = "PainelGrid" & contador + 1
        PainelGrid.Size = New Size(338, 298)
        PainelGrid.TabIndex = 1
        PainelGrid.Dock = DockStyle.Fill
        PainelGrid.Visible = True

        ' The navigator doubles as the result toolbar. Its item array puts the save buttons and
        ' search controls before the record navigation buttons, and that array order is the
        ' left-to-right order on screen.
        With BindingNavigator1
            .AddNewItem = BindingNavigatorAddNewItem
            .GripStyle = ToolStripGripStyle.Hidden
            .BackColor = Color.White
            .CountItem = BindingNavigatorCountItem
            .DeleteItem = BindingNavigatorDeleteItem
            .Dock = DockStyle.Top
            .Items.AddRange(New ToolStripItem() {btnSalvarResultado, btnSalvarSQLResultado, lblProcurarConsulta, TxtBuscarCampos, txtBuscarConsulta, lblRegistrosEncontrados, BindingNavigatorMoveFirstItem, BindingNavigatorMovePreviousItem, BindingNavigatorSeparator, BindingNavigatorPositionItem, BindingNavigatorCountItem, BindingNavigatorSeparator1, BindingNavigatorMoveNextItem, BindingNavigatorMoveLastItem})
            .Location = New Point(0, 271)
            .MoveFirstItem = BindingNavigatorMoveFirstItem
            .MoveLastItem = BindingNavigatorMoveLastItem
            .MoveNextItem = BindingNavigatorMoveNextItem
            .MovePreviousItem = BindingNavigatorMovePreviousItem
            .Name = "BindingNavigator" & contador + 1
            .PositionItem = BindingNavigatorPositionItem
            .Size = New Size(710, 25)
            .TabIndex = 0
            .Text = "BindingNavigator"
            .BackColor = Color.FromArgb(240, 240, 240)
            .Renderer = New OverrideControls.ToolStripOverride()
        End With

        ' bindingNavigatorCountItem
        BindingNavigatorCountItem.Name = "BindingNavigatorCountItem" & contador + 1
        BindingNavigatorCountItem.Size = New Size(35, 22)
        BindingNavigatorCountItem.Text = "de {0}"
        BindingNavigatorCountItem.ToolTipText = "Total"

        ' The navigator's Move items work on whatever binding source the navigator is later
        ' attached to; here only their look and names are set.
        BindingNavigatorMoveFirstItem.DisplayStyle = ToolStripItemDisplayStyle.Image
        BindingNavigatorMoveFirstItem.Image = My.Resources.setaprimeiro16x16
        BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem" & contador + 1
        BindingNavigatorMoveFirstItem.RightToLeftAutoMirrorImage = True
        BindingNavigatorMoveFirstItem.Size = New Size(23, 22)
        BindingNavigatorMoveFirstItem.Text = "Primeiro"
        BindingNavigatorMoveFirstItem.ToolTipText = BindingNavigatorMoveFirstItem.Text

        BindingNavigatorMovePreviousItem.DisplayStyle = ToolStripItemDisplayStyle.Image
        BindingNavigatorMovePreviousItem.Image = My.Resources.setaanterior16x16
        BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem" & contador + 1
        BindingNavigatorMovePreviousItem.RightToLeftAutoMirrorImage = True
        BindingNavigatorMovePreviousItem.Size = New Size(23, 22)
        BindingNavigatorMovePreviousItem.Text = "Anterior"
        BindingNavigatorMovePreviousItem.ToolTipText = BindingNavigatorMovePreviousItem.Text

        ' bindingNavigatorSeparator
        BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        BindingNavigatorSeparator.Size = New Size(6, 25)

        BindingNavigatorPositionItem.AccessibleName = "Position"
        BindingNavigatorPositionItem.AutoSize = False
        BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem" & contador + 1
        BindingNavigatorPositionItem.Size = New Size(50, 23)
        ' Shows position 0 until a data source is attached and the navigator updates it.
        BindingNavigatorPositionItem.Text = "0"
        BindingNavigatorPositionItem.ToolTipText = "Posição corrente"

        ' bindingNavigatorSeparator1
        BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1" & contador + 1
        BindingNavigatorSeparator1.Size = New Size(6, 25)

        BindingNavigatorMoveNextItem.DisplayStyle = ToolStripItemDisplayStyle.Image
        BindingNavigatorMoveNextItem.Image = My.Resources.setaproximo16x16
        BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem" & contador + 1
        BindingNavigatorMoveNextItem.RightToLeftAutoMirrorImage = True
        BindingNavigatorMoveNextItem.Size = New Size(23, 22)
        BindingNavigatorMoveNextItem.Text = "Próximo"
        BindingNavigatorMoveNextItem.ToolTipText = BindingNavigatorMoveNextItem.Text

        BindingNavigatorMoveLastItem.DisplayStyle = ToolStripItemDisplayStyle.Image
        BindingNavigatorMoveLastItem.Image = My.Resources.setaultimo16x16
        BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem" & contador + 1
        BindingNavigatorMoveLastItem.RightToLeftAutoMirrorImage = True
        BindingNavigatorMoveLastItem.Size = New Size(23, 22)
        BindingNavigatorMoveLastItem.Text = "Último"
        BindingNavigatorMoveLastItem.ToolTipText = BindingNavigatorMoveLastItem.Text

        ' The grid is display only: rows cannot be added, deleted or edited, though columns may be
        ' reordered by dragging.
        With DgvResultado
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToOrderColumns = True
            .BackgroundColor = Color.White
            .BorderStyle = BorderStyle.None
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            ' MenuGrid is a form-level menu, so one context menu instance serves the grids of all
            ' tabs.
            .ContextMenuStrip = MenuGrid
            .Dock = DockStyle.Fill
            .Location = New Point(0, 0)
            .Margin = New Padding(5)
            .Name = "DgvResultado" & contador + 1
            .Size = New Size(338, 276)
            .StandardTab = True
            .TabIndex = 0
            .ReadOnly = True
        End With
        ' RowPostPaint and DataError handlers are shared by every tab's grid, like the button
        ' handlers.
        AddHandler DgvResultado.RowPostPaint, AddressOf XDgvResultado_RowPostPaint
        AddHandler DgvResultado.DataError, AddressOf XDgvResultado_DataError

        LblGridTabela.Name = "LblGridTabela" & contador + 1
        LblGridTabela.Size = New Size(0, 17)
        LblGridTabela.ForeColor = Color.Black

        lblValoresRegistro.Name = "LblGridRegistros" & contador + 1
        lblValoresRegistro.Size = New Size(0, 17)
        lblValoresRegistro.ForeColor = Color.Black

        ' Spring on this centre label lets it take the free width, keeping the labels after it
        ' pushed to the right.
        lblValoresCenter.ImageAlign = ContentAlignment.MiddleLeft
        lblValoresCenter.Name = "LblGridMensagem" & contador + 1
        lblValoresCenter.Size = New Size(317, 17)
        lblValoresCenter.Spring = True
        lblValoresCenter.TextAlign = ContentAlignment.MiddleLeft
        lblValoresCenter.ForeColor = Color.Black
        lblValoresCenter.Visible = True

        lblValoresStatus.ImageAlign = ContentAlignment.MiddleLeft
        lblValoresStatus.Name = "LblGridTempo" & contador + 1
        lblValoresStatus.Size = New Size(317, 17)
        lblValoresStatus.Spring = False
        lblValoresStatus.TextAlign = ContentAlignment.MiddleLeft
        lblValoresStatus.ForeColor = Color.Black

        lblValoresMsg.Name = "LblGridProgresso" & contador + 1
        lblValoresMsg.Size = New Size(0, 17)
        lblValoresMsg.ForeColor = Color.Black
        lblValoresMsg.TextAlign = ContentAlignment.MiddleRight
        lblValoresMsg.Text = ""

        'progress pBarConsultaStatus
        With pBarConsultaStatus
            .Name = "Progresso" & contador + 1
            .Size = New Size(100, 16)
            .Visible = False ' iniciar desabilitado e ao selecionar a query , qdo tiver opcao para executar entao habilitar
            .Minimum = 0
            .Maximum = 100
            .Step = 10
            .Style = ProgressBarStyle.Blocks
            .AutoToolTip = True
            .MarqueeAnimationSpeed = 100
        End With

        StatusGrid.BackColor = Color.White
        StatusGrid.ImageScalingSize = New Size(16, 16)
        ' Item order is left-to-right: table, record count, message, time, progress text and then
        ' the progress bar.
        StatusGrid.Items.AddRange(New ToolStripItem() {LblGridTabela, lblValoresRegistro, lblValoresCenter, lblValoresStatus, lblValoresMsg, pBarConsultaStatus})
        StatusGrid.Location = New Point(0, 276)
        StatusGrid.Name = "StatusGrid" & contador + 1
        ' The 20-pixel right padding keeps the last items off the strip's right edge.
        StatusGrid.Padding = New Padding(1, 0, 20, 0)
        StatusGrid.Size = New Size(338, 20)
        StatusGrid.TabIndex = 1
        StatusGrid.Text = "StatusGrid" & contador + 1
        StatusGrid.ShowItemToolTips = True
        StatusGrid.Dock = DockStyle.Bottom

        With StatusStripQuery
            .BackColor = Color.White
            .ImageScalingSize = New Size(16, 16)
            .Items.AddRange(New ToolStripItem() {statusResultado, statusResultado0, statusResultado1, statusError, statusArquivo, lblAlterou})
            .Location = New Point(3, 265)
            .Name = "StatusStripQuery" & contador + 1
            .Padding = New Padding(0, 0, 1, 0)
            .Size = New Size(730, 20)
            .SizingGrip = False
            .GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
            .TabIndex = 1
            .Text = "StatusStripQuery" & contador + 1
            .Dock = DockStyle.Bottom
        End With

        With TxtQuery
            .AutoCompleteBrackets = True
            .AcceptsTab = True
            .AcceptsReturn = True
            ' Opening and closing characters are listed in pairs, so each quote character appears
            ' twice as its own opener and closer.
            .AutoCompleteBracketsList = New Char() {"("c, ")"c, "{"c, "}"c, "["c, "]"c, """"c, """"c, "'"c, "'"c}
            .AutoIndentCharsPatterns = ""
            .AutoScrollMinSize = New Size(27, 14)
            .BackBrush = Nothing
            .CharHeight = 14
            .CharWidth = 8
            .CommentPrefix = "--"
            ' Line colours come from form fields, so every tab uses the same current-line and
            ' changed-line colours.
            .CurrentLineColor = Me.currentLineColor
            .ContextMenuStrip = cmMain
            .Cursor = Cursors.IBeam
            .DisabledColor = Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer), CType(CType(180, Byte), Integer))
            .Dock = DockStyle.Fill
            .Font = New Font("Consolas", 9.75!)
            .IsReplaceMode = False
            .Language = Language.SQL
            .LeftPadding = 17
            .LeftBracket = "("c
            .Language = Language.SQL
            .Location = New Point(3, 0)
            .Margin = New Padding(3, 4, 3, 4)
            .Name = "TxtQuery" & contador + 1
            ' The TbInfo object must exist before the autocomplete menu is built, because the menu
            ' is stored into this Tag right afterwards.
            .Tag = New TbInfo()
            .Paddings = New Padding(0)
            .RightBracket = ")"c
            .SelectionColor = Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
            .ShowCaretWhenInactive = True
            .ShowFoldingLines = True
            .Size = New Size(730, 265)
            ' TabIndex takes the raw contador, one less than the suffix used in the names.
            .TabIndex = contador
            .Zoom = 100
            ' Clearing undo and IsChanged after setup makes a new tab start unmodified, with
            ' nothing to undo.
            .ClearUndo()
            .IsChanged = False
            ' Delayed events fire only after a full second without typing, so handlers of the
            ' delayed events do not run on every keystroke.
            .DelayedTextChangedInterval = 1000
            .DelayedEventsInterval = 1000
            .ChangedLineColor = Me.changedLineColor
            ' Only the visible lines are highlighted, which keeps highlighting cost independent of
            ' script length.
            .HighlightingRangeType = HighlightingRangeType.VisibleRange
            .ServiceLinesColor = Color.SkyBlue
            .IndentBackColor = Color.White
        End With

        'cria autocomplete e o popup list
        popupMenu = New AutocompleteMenu(TxtQuery)
        ' The ImageIndex values set in BuildAutocompleteMenu are positions in this shared image
        ' list.
        popupMenu.Items.ImageList = Me.ilAutocomplete
        ' PopupMenu_Opening can cancel the menu before it shows, based on the style of the
        ' character before the caret.
        AddHandler popupMenu.Opening, AddressOf PopupMenu_Opening
        'autocomplete menu 
        BuildAutocompleteMenu(popupMenu)
        'grava popup no textbox
        TryCast(TxtQuery.Tag, TbInfo).popupMenu = popupMenu

        ' These editor handlers are shared across tabs; each receives the tab's own editor as
        ' sender.
        AddHandler TxtQuery.KeyDown, AddressOf TxtQuery_KeyDown
        AddHandler TxtQuery.KeyUp, AddressOf TxtQuery_KeyUp
        AddHandler TxtQuery.MouseUp, AddressOf TxtQuery_MouseUp
        AddHandler TxtQuery.TextChanged, AddressOf TxtQuery_TextChanged
        AddHandler TxtQuery.DragEnter, AddressOf TxtQuery_DragEnter
        AddHandler TxtQuery.DragDrop, AddressOf TxtQuery_DragDrop
        AddHandler TxtQuery.DragOver, AddressOf TxtQuery_DragOver
        AddHandler TxtQuery.LineRemoved, AddressOf TxtQuery_LineRemoved
        AddHandler TxtQuery.PaintLine, AddressOf TxtQuery_PaintLine

        ' Target ties the ruler's scale to this tab's editor.
        With Regua
            .Dock = DockStyle.Top
            .Location = New Point(1, 20)
            ' Equal minimum and maximum heights pin the ruler to 24 pixels while leaving its width
            ' free for docking.
            .MaximumSize = New Size(1073741823, 24)
            .MinimumSize = New Size(0, 24)
            .Name = "Regua" & contador + 1
            .Size = New Size(554, 24)
            .Target = TxtQuery
            .AutoValidate = System.Windows.Forms.AutoValidate.EnablePreventFocusChange
            .BackColor = Color.White
            .BackColor2 = Color.WhiteSmoke
            .ForeColor = Color.Navy
            .TickColor = Color.Black
            .Font = New Font("Consolas", 9)
        End With

        tabRdrTeste = New TabPage
        With tabRdrTeste
            .Name = "TabPage" & contador + 1
            .Text = "Nova consulta #" & contador + 1
            ' This string is what CInt reads back at the top of the next call. It is also copied
            ' into BtnFecharAbaAtiva.Tag, from which PopupMenu_Opening rebuilds the editor's name.
            .Tag = CStr(contador + 1)
            .Padding = New Padding(2, 2, 0, 2)
        End With
        tabRdrTeste.Controls.Add(SplitContainer1)
        ControleTabSQL.Controls.Add(tabRdrTeste)
        ' The close button mirrors the new tab's text and Tag, so the button is tied to the tab
        ' just created.
        Me.BtnFecharAbaAtiva.ToolTipText = tabRdrTeste.Text
        Me.BtnFecharAbaAtiva.Tag = tabRdrTeste.Tag
        ' The tab is added before it is selected and its editor focused, so focus lands on a
        ' control that is already on screen.
        ControleTabSQL.SelectedTab = tabRdrTeste
        TxtQuery.Focus()
        BtnFecharAbaAtiva.Enabled = True
        BtnFecharTodasAbas.Enabled = True
        ' Closing all the other tabs only makes sense with two or more tabs; this method enables
        ' that button but never disables it.
        If ControleTabSQL.TabCount > 1 Then BtnFecharTodasAbasExcetoAtiva.Enabled = True


    End Sub

    ''' <summary>
	''' Do not show autocomplete popup on string literal. 
	''' </summary>
	Private Sub PopupMenu_Opening(sender As Object, e As CancelEventArgs)
        ' The editor is found by name from BtnFecharAbaAtiva.Tag, not from the menu itself: a Tag
        ' of "3" looks up "TxtQuery3" anywhere below ControleTabSQL.
        Dim tb As FastColoredTextBox = CType(FuncoesSQL.RecursiveFindControl(Me.ControleTabSQL, "TxtQuery" & Me.BtnFecharAbaAtiva.Tag), FastColoredTextBox)
        ' GetStyleIndex returns a negative value when the green style is not registered in this
        ' editor; the check is then skipped and the menu opens.
        Dim greenStyleIndex As Integer = tb.GetStyleIndex(tb.SyntaxHighlighter.GreenStyle)
        ' Requiring iChar > 0 ensures a character exists before the caret; at column 0, iChar - 1
        ' would be -1.
        If greenStyleIndex >= 0 AndAlso tb.Selection.Start.iChar > 0 Then
            Dim c As FastColoredTextBoxNS.Char = tb(tb.Selection.Start.iLine)(tb.Selection.Start.iChar - 1)
            ' ToStyleIndex turns a style's position into its bit flag; for example, index 2 gives
            ' the flag with bit 2 set, the value 4.
            Dim r As StyleIndex = Range.ToStyleIndex(greenStyleIndex)
            ' A character can carry several style bits, so And isolates the green bit; any nonzero
            ' result means it is set and the menu is cancelled.
            If (c.style And r) <> StyleIndex.None Then e.Cancel = True
        End If
    End Sub


    ''' <summary>
	''' This item appears when any part of snippet text is typed
	''' </summary>
	Private Sub BuildAutocompleteMenu(popupMenu As AutocompleteMenu)
        ' Items are built from the form's collections as they stand when this runs, so each tab's
        ' menu holds the fields and snippets present when the tab was created.
        Dim items As New List(Of AutocompleteItem)()
        'snippets
        For Each item In snippets
            items.Add(New SnippetAutocompleteItem(item) With {
                .ImageIndex = 3
            })
        Next
        'declarationSnippets
        For Each item In declarationSnippets
            items.Add(New DeclarationSnippet(item) With {
                .ImageIndex = 0
            })
        Next
        'keywords
        For Each item In keywords
            items.Add(New AutocompleteItem(item) With {
                .ImageIndex = 4
            })
        Next
        'campos da primeira tabela
        For Each item In camposTabela
            items.Add(New AutocompleteItem(item) With {
                .ImageIndex = 5
            })
        Next
        'set as autocomplete source
        items.Add(New InsertSpaceSnippet())
        items.Add(New InsertSpaceSnippet("^(\w+)([=<>!:]+)(\w+)$"))
        ' InsertEnterSnippet is added last, after the spacing items, to complete the item list.
        items.Add(New InsertEnterSnippet())
        popupMenu.Items.SetAutocompleteItems(items)
        ' SearchPattern defines which characters belong to the fragment under the caret. Dots and
        ' operator characters count, so text such as t.nome or a>=b is matched as one fragment.
        popupMenu.SearchPattern = "[\w\.:=!<>]"
    End Sub

    ''' <summary>
    ''' Only file-list drops get the Copy effect; any other data keeps the effect the event arrived
    ''' with.
    ''' </summary>
    Private Sub TxtQuery_DragEnter(sender As Object, e As DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

End Class
