' Declares the control fields of a partial Windows Forms form class: radio buttons, check boxes,
' labels, group boxes, buttons, a picture box and text boxes, three of which use the custom
' TextBoxSenha type. Each control field is declared WithEvents, so any Handles clause in the class
' binds to whichever control object the field currently refers to, and assigning a new control
' moves those handlers to it. Two plain integer fields close the declarations and carry no event
' wiring.
Imports System.Data.SqlClient

Imports System.IO.StringReader
Imports System.ComponentModel
Imports System.Threading
Imports System.Data.SQLite
Imports MetroFramework
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports MetroFramework.Forms
Imports MetroFramework.Components
Imports MetroFramework.Controls
Imports MetroFramework.Drawing
Imports MetroFramework.Localization

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmPrefrencias
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Typed as the IContainer interface, so any container implementation can be assigned; the
    ''' field holds Nothing until something assigns it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Radio buttons under one parent container uncheck each other automatically while AutoCheck is
    ''' on, so RbMai and RbNormal form a single two-way choice only if both sit in the same
    ''' container.
    ''' </summary>
    Friend WithEvents RbMai As System.Windows.Forms.RadioButton
    Friend WithEvents RbNormal As System.Windows.Forms.RadioButton
    Friend WithEvents LblFormato As System.Windows.Forms.Label
    Friend WithEvents TxtMegaRecoveryKey As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LblUsedQuota As System.Windows.Forms.Label
    Friend WithEvents LblTotalQuota As System.Windows.Forms.Label
    Friend WithEvents LblAvailableQuota As System.Windows.Forms.Label
    Friend WithEvents BtnMegaInfo As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxGoogleDrive As System.Windows.Forms.GroupBox
    Friend WithEvents BtnGoogleVerificar As System.Windows.Forms.Button
    Friend WithEvents Foto As System.Windows.Forms.PictureBox
    Friend WithEvents LblGoogleEmail As System.Windows.Forms.Label
    Friend WithEvents LblGoogleDisplayName As System.Windows.Forms.Label
    Friend WithEvents ChkAssociar As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkAtualizarJanelasAtivas As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents BtnSybevanInfo As System.Windows.Forms.Button
    Friend WithEvents LblSybevanTotal As System.Windows.Forms.Label
    Friend WithEvents LblSybevanUsado As System.Windows.Forms.Label
    Friend WithEvents LblSybevanDisponivel As System.Windows.Forms.Label
    ''' <summary>
    ''' A CheckBox reports a Boolean through Checked unless ThreeState is set, in which case
    ''' CheckState can also be Indeterminate.
    ''' </summary>
    Friend WithEvents ChkExecutaConsultaSQL As System.Windows.Forms.CheckBox
    Friend WithEvents ChkMostrarPlayer As System.Windows.Forms.CheckBox
    Friend WithEvents ChkMostrarAtalhos As System.Windows.Forms.CheckBox
    Friend WithEvents ChkMostrarProgramas As System.Windows.Forms.CheckBox
    Friend WithEvents ChkMostrarIdioma As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' The type name is unqualified, so it resolves through the SYBEVAN namespace or the imports.
    ''' Renaming or moving TextBoxSenha breaks all three password fields at once.
    ''' </summary>
    Friend WithEvents TextBoxSenha1 As TextBoxSenha
    Friend WithEvents TxtCloudSYBEVANSenha As TextBoxSenha
    Friend WithEvents TxtCloudMegaSenha As TextBoxSenha
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LblGoogleTotal As System.Windows.Forms.Label
    Friend WithEvents LblGoogleUsado As System.Windows.Forms.Label
    Friend WithEvents LblGoogleDisponivel As System.Windows.Forms.Label
    Friend WithEvents LblGoogleLixeira As System.Windows.Forms.Label

    ''' <summary>
    ''' Class-level Dim fields are Private in Visual Basic and start at 0, so reading storedx or
    ''' storedy before any assignment yields zero.
    ''' </summary>
    Dim storedx As Integer
    Dim storedy As Integer

End Class
