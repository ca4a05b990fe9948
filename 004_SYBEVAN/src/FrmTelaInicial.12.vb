Imports System.Net.Mime.MediaTypeNames
Imports System.Threading
Imports System.Windows.Forms
Imports System.Windows.Forms.AxHost
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports AxWMPLib
Imports MetroSuite
Imports MetroFramework
Imports Google.Apis.Drive.v3.FilesResource
Imports Google.Apis.Drive.v3
Imports System.Net.NetworkInformation
Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Security.Permissions
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports System.Security.Cryptography
Imports ID3TagLibrary
Imports Tulpep.NotificationWindow
Imports System.DirectoryServices
Imports System.Data.OleDb
Partial Public Class FrmTelaInicial
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every field here is WithEvents, so Handles clauses bind to whatever object the field holds;
    ''' assigning a new control to a field moves those bindings to it.
    ''' </summary>
    Friend WithEvents TSSDoacaoPayPal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator21 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator22 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BtnPlayerMp3b As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnVolumeMin As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents BtnVolumeMax As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ControleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PainelPin As System.Windows.Forms.Panel
    Friend WithEvents ToolStripSeparator23 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnuVersionamentoDados As System.Windows.Forms.ToolStripMenuItem

    Enum ResizeDirection
        ''' <summary>
        ''' None comes first so it gets value 0, which is also the enum's default.
        ''' </summary>
        None
        ''' <summary>
        ''' The values follow declaration order, 0 to 8, so reordering or inserting members changes
        ''' any stored or cast numeric value.
        ''' </summary>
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
