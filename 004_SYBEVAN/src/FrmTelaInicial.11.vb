Imports MetroFramework
Imports System.Media
Imports System.Windows
Imports System.Drawing
Imports BetterFolderBrowser
Imports System.Data.SQLite
Imports MetroFramework.Extensions
Imports System.Web

Partial Public Class FrmTelaInicial
    Inherits System.Windows.Forms.Form

#Region "INICIALIZACAO"

    ''' <summary>
    ''' Being Friend, these fields can be reached from anywhere in the assembly, not just this form,
    ''' so renaming or removing one can break code in other files. Being WithEvents, any "Handles"
    ''' clause in this partial class binds through the field. Assigning a new control to a field
    ''' moves those handlers to it, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents btnNovoImpressora As ToolStripMenuItem
    Friend WithEvents btnNovoOutros As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
    Friend WithEvents BotaoMenu2 As ToolStripMenuItem
    Friend WithEvents btnConfigPreferencias As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnConfigExportar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnConfigImportar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BotaoMenu3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TelnetToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnViewImagens As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnViewExterno As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnJanelasFechar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BotaoMenu5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAjudaConteudo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAjudaSobre As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAjudaAtualizar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnViewHistorico As ToolStripMenuItem
    Friend WithEvents BtnNovoWebDisk As BorderlessFlatButton
    Friend WithEvents ToolStripMenuItem7 As ToolStripSeparator
    Friend WithEvents ReiniciarToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DicasToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator19 As ToolStripSeparator
    Friend WithEvents LblVersao As ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator20 As ToolStripSeparator
    Friend WithEvents PropriedadesToolStripMenuItem2 As ToolStripMenuItem

#End Region

    Friend WithEvents Panel5 As Panel
    Friend WithEvents LblBancoEmUso As ToolStripStatusLabel
    Friend WithEvents TSSDoacao As ToolStripDropDownButton
    Friend WithEvents TSSDoacaoPagueSeguro As ToolStripMenuItem
End Class
