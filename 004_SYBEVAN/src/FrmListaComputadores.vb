' Lets the user pick a computer from a Windows domain and hands the chosen name back to the
' caller. Searching enumerates the domain's WinNT children, keeps the computer entries and
' optionally filters them by a case-insensitive substring. Confirming, by button or double-click,
' copies the selected list item into lblServidor and ends the dialog with OK. The window can be
' dragged by Panel2.
Option Compare Text

Imports System.DirectoryServices

Public Class FrmListaComputadores
    ''' <summary>
    ''' Press point inside Panel2, recorded on MouseDown so MouseMove can offset the form by the
    ''' cursor's travel.
    ''' </summary>
    Dim storedx As Integer, storedy As Integer

    Private Sub Panel2_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel2.MouseDown
        storedx = e.X
        storedy = e.Y
    End Sub

    Private Sub Panel2_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel2.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' For example, pressed at X=10 and moved to X=25, the form shifts 15 pixels right,
            ' which brings the cursor back to X=10 relative to the panel.
            Me.Left = e.X - storedx + Me.Left
            Me.Top = e.Y - storedy + Me.Top
        End If
    End Sub

    Public Sub TraduzirFormulario()
        Me.Text = Idiomas._ListaComputadores
        ToolTip1.SetToolTip(btnConfirmar, Idiomas._Confirmar)
        ToolTip1.SetToolTip(ListBox1, Idiomas._DuploCliqueSelecionar)
        ToolTip1.SetToolTip(btnOk, Idiomas._Procurar)
    End Sub

    Private Sub FrmListaComputadores_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TraduzirFormulario()
        HelpProvider1.HelpNamespace = Application.StartupPath & "\Ajuda SYBEVAN.chm"
    End Sub

    Private Sub ListaComputadores(ByVal Dominio As String, ByVal Texto As String)
        Me.UseWaitCursor = True
        Me.Cursor = Cursors.WaitCursor
        ListBox1.Items.Clear()
        Dim rootEntry As New DirectoryEntry
        rootEntry.Path = "WinNT://" & Dominio
        ' Under Option Compare Text this test is case-insensitive, and an empty filter lists every
        ' computer.
        If Texto.Trim = "" Then
            For Each subEntry As DirectoryEntry In rootEntry.Children
                If subEntry.SchemaClassName.ToLower = "computer" Then
                    ListBox1.Items.Add(subEntry.Name)
                End If
                subEntry.Dispose()
            Next
        Else
            For Each subEntry As DirectoryEntry In rootEntry.Children
                If subEntry.SchemaClassName.ToLower = "computer" Then
                    ' String.Contains ignores Option Compare, so both sides are lowered; "PC"
                    ' matches "lab-pc01".
                    If subEntry.Name.ToLower.Contains(Texto.ToLower) Then
                        ListBox1.Items.Add(subEntry.Name)
                    End If
                End If
                subEntry.Dispose()
            Next
        End If
        rootEntry.Dispose()
        Me.Cursor = Cursors.Arrow
        Me.UseWaitCursor = False
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ListaComputadores(lblDominio.Text, txtComputador.Text.Trim)
    End Sub

    Private Sub ListBox1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ListBox1.MouseDoubleClick
        btnConfirmar.PerformClick()
    End Sub

    Private Sub BtnConfirmar_Click(sender As Object, e As EventArgs) Handles btnConfirmar.Click
        lblServidor.Text = ListBox1.Text
        ' Setting DialogResult closes a modally shown form and returns OK to the caller.
        Me.DialogResult = DialogResult.OK
    End Sub
End Class
