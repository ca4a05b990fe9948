' Partial half of a form: the constructor builds the designer's controls, and Dispose frees the
' designer's component container before the base form releases its own resources.
Imports System.Data.OleDb

Imports BetterFolderBrowserNS

Imports Tulpep.NotificationWindow
Imports MetroSuite
Partial Public Class FrmPrefrencias
    Inherits System.Windows.Forms.Form

    'Exigido pelo Windows Form Designer

    Dim Encriptacao As Cryptografia = bancodedados.Encriptacao
    Dim Linguagem As String = ""
    Dim SiglaIdioma As String = "PT-BR"
    Dim Caminho As String = Idiomas._IdiomaPadrao
    Dim sortColumn As Integer = -1

    Public Sub New()
        InitializeComponent()
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even when freeing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
