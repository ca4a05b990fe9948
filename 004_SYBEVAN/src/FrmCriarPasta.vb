Imports System.ComponentModel
''' <summary>
''' Dialog for entering a new folder name. Its outcome is reported through DialogResult, and setting
''' that property closes the form when it was shown with ShowDialog.
''' </summary>
Public Class FrmCriarPasta
    '######################################################################################
    'BOTÃO OK
    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        ' Rejects names containing a comma, apostrophe, double quote or any path-reserved
        ' character. Returning early leaves DialogResult unset, so the dialog stays open for
        ' correction. An empty name passes this check.
        If TxtNovaPasta.Text.IndexOfAny(New Char() {","c, "'"c, "\"c, "/"c, "<"c, ">"c, ":"c, "*"c, "?"c, "|"c, """"c}) >= 0 Then
            MsgBox("Caracteres inválidos: \ / < > : * ? | ,' """, vbCritical, "Erro")
            Return
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
    '######################################################################################
    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
    '######################################################################################
    Private Sub TxtNovaPasta_Validating(sender As Object, e As CancelEventArgs) Handles TxtNovaPasta.Validating

    End Sub
    '######################################################################################
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer disables itself before clearing the text box, so each enabling clears it
        ' exactly once.
        Timer1.Enabled = False
        TxtNovaPasta.Text = ""
    End Sub
    '######################################################################################
End Class
