' Declares part of a Windows Forms form that holds its designer-created controls and a
' MegaApiClient instance, along with a sequence of INode items and a single INode that the form's
' members share; the constructor builds the controls, and Dispose releases the component container
' before the base form.
Imports CG.Web.MegaApiClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMegaUpload
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Field initializers such as client run before this body, and the WithEvents control fields
    ''' are only assigned once InitializeComponent returns.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components stays Nothing when no container-based components were created; during
            ' finalization (disposing False) managed components are left untouched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so base disposal still runs if disposing a component throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label5 As Windows.Forms.Label
    Friend WithEvents Panel7 As Windows.Forms.Panel
    Friend WithEvents Barra1 As BarraProgresso
    Friend WithEvents BtnFavoritos As Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As Windows.Forms.ToolTip
    Friend WithEvents ToolStrip2 As Windows.Forms.ToolStrip
    Friend WithEvents MnuCriarPasta As Windows.Forms.ToolStripButton
    Friend WithEvents MnuTransferencia As Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As Windows.Forms.ToolStripSeparator
    Friend WithEvents MnuLixeira As Windows.Forms.ToolStripSplitButton
    Friend WithEvents LimparToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestaurarToolStripMenuItem As Windows.Forms.ToolStripMenuItem
    Friend WithEvents BtnInicio As Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As Windows.Forms.ToolStripSeparator

    ''' <summary>
    ''' Created once per form instance and shared by the form's members.
    ''' </summary>
    Dim client = New MegaApiClient()
    ''' <summary>
    ''' Stays Nothing until assigned, so readers must handle the unassigned case.
    ''' </summary>
    Dim nodes As IEnumerable(Of INode)
    Dim NoPai As INode

End Class
