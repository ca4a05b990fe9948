' Declares the fields of a borderless main window: Win32 constants and user32 entry points, plain
' state fields, the WithEvents controls and the ResizeDirection enum. The system-menu path pairs
' GetSystemMenu and InsertMenu with the MF_ flags to add entries whose IDs, 1000 to 1009, come
' back as the wParam of WM_SYSCOMMAND. Those two functions exist only when CONFIG is not Debug.
' The drag and resize path pairs ReleaseCapture with SendMessage, sending WM_NCLBUTTONDOWN with
' one of the HT hit-test codes so Windows runs its own move or size loop. The remaining fields
' hold shared state such as the play flags, the tab drag start points and the saved window size,
' all zero, False or Nothing until code assigns them.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmTelaInicial
    Inherits System.Windows.Forms.Form

    'Variaveis para adicionar opções no menu sistema do windows
    Public Const WM_SYSCOMMAND As Integer = &H112
    ''' <summary>
    ''' The MF_ values are the flag bits of InsertMenu's wFlags and are combined with Or; for
    ''' example MF_BYPOSITION Or MF_STRING gives &amp;H400, and MF_SEPARATOR inserts a divider line
    ''' for which the text and ID are ignored.
    ''' </summary>
    Public Const MF_SEPARATOR As Integer = &H800
    ''' <summary>
    ''' With MF_BYPOSITION, wPosition is a zero-based index into the existing items rather than the
    ''' ID of an item to insert before.
    ''' </summary>
    Public Const MF_BYPOSITION As Integer = &H400
    ''' <summary>
    ''' Because MF_STRING is zero, Or-ing it in never changes the flag value; a text item is simply
    ''' one with no separator or other type bit set.
    ''' </summary>
    Public Const MF_STRING As Integer = &H0

    ''' <summary>
    ''' Each ID must differ from every other item in the system menu. Windows' own system commands
    ''' use values from &amp;HF000 upward, so 1000 to 1009 stay clear of them, and a WM_SYSCOMMAND
    ''' handler tells these entries apart by comparing wParam with these numbers.
    ''' </summary>
    Public Const _SettingsSysMenuID As Integer = 1000 'Como não posso passar uma string como Const, temos de definir um ID qualquer
    Public Const _AboutSysMenuID As Integer = 1001
    Public Const _AtualizarSysMenuID As Integer = 1002
    Public Const _CapturarSysMenuID As Integer = 1003
    Public Const _ImportarSysMenuID As Integer = 1004
    Public Const _ExportarSysMenuID As Integer = 1005
    Public Const _ManutencaoSysMenuID As Integer = 1006
    Public Const _Mp3SysMenuID As Integer = 1007
    Public Const _Mp3IniciarSysMenuID As Integer = 1008
    ''' <summary>
    ''' This is the highest ID in the set at 1009; a further entry can take 1010, provided it stays
    ''' unique among the inserted items.
    ''' </summary>
    Public Const _Mp3PararSysMenuID As Integer = 1009

#If Not CONFIG = "Debug" Then
    ''' <summary>
    ''' This is compiled only when CONFIG is not Debug, so in a Debug build the name does not exist,
    ''' and every call to it must sit inside the same conditional block or the project will not
    ''' compile. Passing bRevert as False returns the handle of the window's own editable copy of
    ''' the system menu, while True resets the menu to the default.
    ''' </summary>
    Private Declare Function GetSystemMenu Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal bRevert As Boolean) As IntPtr
    ''' <summary>
    ''' A Declare with a String argument and no Ansi or Unicode keyword marshals lpNewItem as ANSI,
    ''' and the call binds to InsertMenuA. The wIDNewItem argument carries one of the _SysMenuID
    ''' constants, and the function returns False when the insert fails.
    ''' </summary>
    Private Declare Function InsertMenu Lib "user32.dll" (ByVal hMenu As IntPtr, ByVal wPosition As Integer, ByVal wFlags As Integer, ByVal wIDNewItem As Integer, ByVal lpNewItem As String) As Boolean
#End If

    '--------------------------------------------------------------------------------
    Public Declare Function ReleaseCapture Lib "user32.dll" Alias "ReleaseCapture" () As Boolean

    ''' <summary>
    ''' This is used together with ReleaseCapture: releasing the mouse capture first lets a
    ''' WM_NCLBUTTONDOWN (161 is &amp;HA1) start Windows' own move or size loop. The wParam is set
    ''' to an HT code, such as HTCAPTION (2) to move or HTBOTTOMRIGHT (17) to size from the corner.
    ''' SendMessage returns only after the window has processed the message, so the drag has already
    ''' ended when the call comes back.
    ''' </summary>
    Public Declare Function SendMessage Lib "user32.dll" Alias "SendMessage" (ByVal hWnd As IntPtr, _
                                                           ByVal Msg As Integer, ByVal wParam As Integer, _
                                                           ByVal lParam As Integer) As Integer

    ' Variavel para assumir o titulo da musica
    Private DetalhesMusica As String

    ' Variaveis para assumir o estado de play e pause
    Private lPlay As Boolean
    ''' <summary>
    ''' Like lPlay, this starts False, so until code sets the two flags they both read as not
    ''' playing and not continuing.
    ''' </summary>
    Private lContinue As Boolean

    'Variaveis do auto completar do combobox de conexões rápidas
    Dim startPoint As Point
    'Declarando o resizeborder
    Private isInResizing As Boolean
    ''' <summary>
    ''' This starts at 0 until it is assigned, and isInResizing starts False. Unlike the BorderWidth
    ''' constant further down, this is a variable and can change at run time.
    ''' </summary>
    Private resizeborderThickness As Integer

    ' Variaveis para identificar se esta ou não usando proxy para conexão com internet
    Private proxy As Microsoft.Win32.RegistryKey
    ''' <summary>
    ''' This starts as Nothing; String.IsNullOrEmpty covers both Nothing and a blank value when
    ''' testing it.
    ''' </summary>
    Private AutoConfigURL As String 'Verifica se possui URL de configuração automatica do proxy
    ' Fim das variaveis do proxy

    ' Variaveis para efeito de TAbCOntrol com proxima aba
    Private pTabControlClickStartPosition As Point
    ''' <summary>
    ''' This offset is 0 until it is assigned. pTabControlClickStartPosition starts as Point.Empty
    ''' (0,0), so a distance measured from it only has meaning once a click position has been
    ''' stored.
    ''' </summary>
    Private iTabControlFlyOffPixelOffset As Integer

    ''' <summary>
    ''' This holds Nothing or a node of TreeView1. If that node is later removed from the tree, the
    ''' reference still points to the object, but its TreeView property becomes Nothing.
    ''' </summary>
    Dim m_OldSelectNode As TreeNode  'Usado pela função que desmarca um node antigo
    ''' <summary>
    ''' With no As clause the field is typed Object, so value types stored in it are boxed and
    ''' members used on it are resolved late, at run time.
    ''' </summary>
    Dim m_MouseCoords                ' Usada pela função que desmarca um node, deixando seleção apenas para item com mouse em cima

    'Anula as dimensões do painel de exibição
    Dim panelBounds As Rectangle

    Dim rs As Resizer

    ''TabDragDrop
    Private DragStartPosition As Point

    ''' <summary>
    ''' Assigning a different panel to this WithEvents field detaches its Handles-clause handlers
    ''' from the old instance and attaches them to the new one.
    ''' </summary>
    Friend WithEvents TableLayout As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' This starts False until the user's choice is stored.
    ''' </summary>
    Dim FecharGuiaBotaoMeio As Boolean 'Variavel que será utilizada para é registrar a confirmação ou rejeição para que as guias sejam fechadas com o botão do meio

    Dim txtTelnet As String

    '===============================================
    'Configuração para redimensionamento do Formulário
    '===============================================
    Dim Estado As Integer 'Esta variavel servira para determinar se caso seja clicado duas vezes no botão minimizar ou maximizar
    ''' <summary>
    ''' Largura and Altura both start at 0 until the form's original size is recorded in them.
    ''' </summary>
    Dim Largura As Integer 'Esta variavel guardará a largura original do formulario
    Dim Altura As Integer 'Esta variavel guardará a altura original do formulario
    'Variavel que provocara o aumento da janela
    Const BorderWidth As Integer = 3

    'Variavel que provoca o redimensionamento da janela
    Private _resizeDir As ResizeDirection
    'Declaração de constantes para tratar o redimensionamento do formulario
    Const WM_NCLBUTTONDOWN As Integer = 161
    ''' <summary>
    ''' These are the hit-test codes Windows returns for WM_NCHITTEST and accepts in the wParam of
    ''' WM_NCLBUTTONDOWN. The eight sizing codes run from 10 to 17 in the order left, right, top,
    ''' top-left, top-right, bottom, bottom-left, bottom-right, and HTBORDER (18) is a border that
    ''' does not size the window.
    ''' </summary>
    Const HTBORDER As Integer = 18
    Const HTBOTTOM As Integer = 15
    Const HTBOTTOMLEFT As Integer = 16
    Const HTBOTTOMRIGHT As Integer = 17
    ''' <summary>
    ''' Sending HTCAPTION makes Windows move the window as if its title bar were being dragged,
    ''' which lets a borderless form be dragged from any surface that sends it.
    ''' </summary>
    Const HTCAPTION As Integer = 2
    Const HTLEFT As Integer = 10
    Const HTRIGHT As Integer = 11
    Const HTTOP As Integer = 12
    Const HTTOPLEFT As Integer = 13
    Const HTTOPRIGHT As Integer = 14
    '===============================================

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control below is declared WithEvents, so a procedure with a Handles clause naming a
    ''' field is attached when the field is assigned and detached when the field is replaced or set
    ''' to Nothing. Renaming a field means renaming it in each Handles clause as well.
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PainelComboConexao As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmbTextoConexao As System.Windows.Forms.ComboBox
    Friend WithEvents lblTituloPrograma As System.Windows.Forms.Label
    Friend WithEvents MenuBotaoNovo As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents GrupoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ComputadoresToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImpressorasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OutrosDispositivosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PainelStatusBar As System.Windows.Forms.Panel
    Friend WithEvents PanelComboPesquisa As System.Windows.Forms.Panel
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents PainelDispositivos As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents PainelBusca As System.Windows.Forms.Panel
    Friend WithEvents btnPesquisaRapida As System.Windows.Forms.PictureBox
    Friend WithEvents PainelConexaoRapida As System.Windows.Forms.Panel
    Friend WithEvents lblPesquisaRapida As System.Windows.Forms.LinkLabel
    Friend WithEvents btnConexaoRapida As System.Windows.Forms.PictureBox
    Friend WithEvents lblConexaoRapida As System.Windows.Forms.LinkLabel
    ''' <summary>
    ''' A single ToolTip component serves many controls; the text is set per control through
    ''' SetToolTip, not through a property on each control.
    ''' </summary>
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Propriedades As System.Windows.Forms.Panel
    Friend WithEvents MenuBotao As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ConectarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetalhesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picStatus As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConfiguraçõesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ImportarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents VisualizarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HistóricoDeAcessosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConsoleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TelnetToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PanelDeDispositivosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SairToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PainelPropriedades As System.Windows.Forms.Panel
    ''' <summary>
    ''' The icon appears in the notification area only while Visible is True and an Icon has been
    ''' set.
    ''' </summary>
    Friend WithEvents NotifyIcon1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ImagemBotoes As System.Windows.Forms.ImageList
    Friend WithEvents MenuBotoes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ConectarToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PropriedadesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblBotaoClicado As System.Windows.Forms.Label
    Friend WithEvents MenuTabs As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PropriedadesToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator24 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FecharTabAtual As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FecharTodasTabs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CapturarTelaAtivaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReconectar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuGrupos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents NovoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents EditarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblGrupoSelecionado As System.Windows.Forms.Label
    ''' <summary>
    ''' A ToolStripItem has a single owner strip, so one item object cannot appear in two menus at
    ''' once; fields ending in 1 or 2 are separate instances from their namesakes.
    ''' </summary>
    Friend WithEvents GrupoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ComputadoresToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImpressorasToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OutrosDispositivosToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PicListaMenu As System.Windows.Forms.PictureBox
    Friend WithEvents PicListaMenuBottom As System.Windows.Forms.PictureBox
    Friend WithEvents PainelMenu1 As System.Windows.Forms.Panel
    Friend WithEvents lblLocalizeGrupoSelecione As System.Windows.Forms.Label
    Friend WithEvents lblListaComputadores As System.Windows.Forms.Label
    Friend WithEvents RenomearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblAtalhos As System.Windows.Forms.Label
    Friend WithEvents btnMenu As SYBEVAN.BorderlessFlatButton
    Friend WithEvents btnAtualizarLista As SYBEVAN.BorderlessFlatButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MoverParaOutroGrupoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBarraStatus As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OcultarBarraDeStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbProgramas As System.Windows.Forms.ComboBox
    Friend WithEvents PainelPlugin As System.Windows.Forms.Panel
    Friend WithEvents btnMenuPlugin As System.Windows.Forms.PictureBox
    Friend WithEvents PainelComboPlugin As System.Windows.Forms.Panel
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents lblPlugin As System.Windows.Forms.LinkLabel
    Friend WithEvents lblUsuario As System.Windows.Forms.Label
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FecharTodasAsJanelasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmbTextoPesquisa As System.Windows.Forms.ComboBox
    Friend WithEvents MenusPesquisaRapida As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuBotaoMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MaximizarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MinimizarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SobreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerificarPorAtualizaçãoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripComboBox1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ProgramaExternosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CapturarImagensToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SairToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblWindows As System.Windows.Forms.Label
    Friend WithEvents lblProcessador As System.Windows.Forms.Label
    Friend WithEvents BtnNovaImpressora As SYBEVAN.BorderlessFlatButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PreferênciasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents PainelConexoes As System.Windows.Forms.Panel
    ''' <summary>
    ''' SelectedIndex is -1 and SelectedTab is Nothing when the control has no pages, so code that
    ''' reads the current tab, for example after FecharTodasTabs, must handle the empty case.
    ''' </summary>
    Friend WithEvents ControleTab As System.Windows.Forms.TabControl
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MaisDetalhesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcluirToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImportarToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportarToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuArvore As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuDeMenus As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnGrupoNovo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnExpandir As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnContrair As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread through the message loop, so handlers can
    ''' touch controls directly, but a long handler freezes the window. The timer does not tick
    ''' until Enabled is True or Start is called.
    ''' </summary>
    Friend WithEvents TimerNotification As System.Windows.Forms.Timer
    Friend WithEvents LinkLabelRegistro As System.Windows.Forms.LinkLabel
    Friend WithEvents RegistrarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lnkUsuarioConectado As System.Windows.Forms.LinkLabel
    Friend WithEvents lblPermissaoGrupoCloud As System.Windows.Forms.Label
    Friend WithEvents BtnPreferencias As SYBEVAN.BorderlessFlatButton
    Friend WithEvents HistóricoDeAtualizaçõesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnNovoServidor As SYBEVAN.BorderlessFlatButton
    Friend WithEvents BtnNovoGroup As SYBEVAN.BorderlessFlatButton
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ManutencaoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManutencaoToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManutencaoToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator18 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnManutencao As SYBEVAN.BorderlessFlatButton
    ''' <summary>
    ''' Each ImageList scales every image to its own ImageSize, so the 16, 24 and 64 pixel lists
    ''' hold separate copies. A control that refers to one list by ImageIndex gets that list's size,
    ''' and the index counts within that list only.
    ''' </summary>
    Friend WithEvents ListaImagens24x24 As System.Windows.Forms.ImageList
    Friend WithEvents ListaImagens16x16 As System.Windows.Forms.ImageList
    Friend WithEvents ListaImagens64x64 As System.Windows.Forms.ImageList
    Friend WithEvents TxtBuscaNode As System.Windows.Forms.TextBox
    Friend WithEvents BotaoMenu1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNovoGrupo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNovoComputador As System.Windows.Forms.ToolStripMenuItem
#Region "INICIALIZACAO"

    ''' <summary>
    ''' A #Region only groups lines for the editor; declarations inside it behave exactly like those
    ''' outside it.
    ''' </summary>
    Friend WithEvents btnNovoImpressora As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnNovoOutros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BotaoMenu2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnConfigPreferencias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnConfigExportar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnConfigImportar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BotaoMenu3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TelnetToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnViewImagens As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExibirOcultarBarraDeStatusToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnViewExterno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnJanelasFechar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BotaoMenu5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAjudaConteudo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAjudaSobre As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAjudaAtualizar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnViewHistorico As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnNovoWebDisk As SYBEVAN.BorderlessFlatButton
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ReiniciarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#End Region

    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents DicasToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FavoritosToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenusFavoritos As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BtnFavoritos As System.Windows.Forms.LinkLabel
    Friend WithEvents BtnIdioma As System.Windows.Forms.PictureBox
    Friend WithEvents MenuIdiomas As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ListaBandeiras As System.Windows.Forms.ImageList
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents LblVersao As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BtnPlugins As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents BtnAtalhosRapidos As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents LblUsuarioConectado As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' The Value must stay between Minimum and Maximum, which default to 0 and 100, or setting it
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PropriedadesToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MoverParaDireitaToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuManutencao As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnMenuIdiomas As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TimerVerificaTabs As System.Windows.Forms.Timer
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents LblBancoEmUso As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TSSDoacao As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents TSSDoacaoPagueSeguro As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSSDoacaoPayPal As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This is the AxHost wrapper around the Windows Media Player ActiveX control. The COM control
    ''' must be registered on the machine, otherwise creating the wrapper fails when the form is
    ''' built.
    ''' </summary>
    Friend WithEvents WMP1 As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BtnPlayerMp3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MenuPlayList As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BtnPlay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnParar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnAnterior As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnProximo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnMp3Player As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnPlayerMp3b As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnPlayMp3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnPararMp3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnVolumeMin As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BtnVolumeMax As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ControleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PainelPin As System.Windows.Forms.Panel
    ''' <summary>
    ''' TimerMP3 and TimerMP3Duracao each have their own Interval. Because both tick on the UI
    ''' thread, their handlers never run at the same time as each other or as other event handlers.
    ''' </summary>
    Friend WithEvents TimerMP3 As System.Windows.Forms.Timer
    Friend WithEvents TimerMP3Duracao As System.Windows.Forms.Timer
    ''' <summary>
    ''' The short type names here name the same types as the fully qualified ones above, and they
    ''' resolve only through a project-level import of System.Windows.Forms.
    ''' </summary>
    Friend WithEvents MenuAbaConexao As ContextMenuStrip
    Friend WithEvents MenuAbaConexaoPropriedade As ToolStripMenuItem
    Friend WithEvents MenuAbaConexaoReconectar As ToolStripMenuItem
    Friend WithEvents MenuAbaConexaoFechar As ToolStripMenuItem
    Friend WithEvents MenuAbaConexaoTelnet As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator23 As ToolStripSeparator
    Friend WithEvents MnuVersionamentoDados As ToolStripMenuItem

    ''' <summary>
    ''' The members take the values 0 to 8 in declared order, so None is 0 and is also the value of
    ''' _resizeDir until it is assigned. The values do not match the HT constants: Left is 1 while
    ''' HTLEFT is 10, so turning a direction into a hit-test code needs an explicit mapping rather
    ''' than a cast.
    ''' </summary>
    Enum ResizeDirection
        None
        Left
        TopLeft
        Top
        TopRight
        Right
        BottomRight
        Bottom
        BottomLeft
    End Enum

End Class
