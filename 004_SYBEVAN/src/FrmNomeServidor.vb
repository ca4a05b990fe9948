' Lets the user enter or pick a database location and confirm it with OK. For MS Access or SQLite,
' the picker is filtered to that file type. Option Compare Text makes the type checks below
' case-insensitive.
Option Compare Text
Public Class FrmNomeServidor

    Private Sub BtnConfirmar_Click(sender As Object, e As EventArgs) Handles BtnConfirmar.Click
        ' Setting DialogResult to OK is what a caller using ShowDialog reads as confirmation.
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub FrmNomeServidor_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    Private Sub BtnSelecionar_Click(sender As Object, e As EventArgs) Handles BtnSelecionar.Click
        Try
            If FuncoesSQL.TIPO_BANCO_SELECIONADO = "MS ACCESS" Then
                AbrirDialogo.Title = "Abrir arquivo MS Access"
                AbrirDialogo.DefaultExt = "*.accdb"
                AbrirDialogo.Filter = "MS Access (*.accdb)|*.accdb"
            ElseIf FuncoesSQL.TIPO_BANCO_SELECIONADO = "SQLITE" Then
                AbrirDialogo.Title = "Abrir arquivo SQLite"
                AbrirDialogo.DefaultExt = "*.db"
                AbrirDialogo.Filter = "SQLite (*.db;*.db3;*.sqlite;*.sqlite3)|*.db;*.db3;*.sqlite;*.sqlite3"
            End If
            ' Any other database type keeps the dialog's previous title and filter. The picker
            ' opens with no file preselected.
            AbrirDialogo.FileName = ""
            If AbrirDialogo.ShowDialog() = DialogResult.OK Then
                TxtServidor.Text = AbrirDialogo.FileName
            End If
        Catch ex As Exception
            ' Errors are logged rather than rethrown, so TxtServidor keeps its earlier text.
            ErrorLogs.Logerrors(ex)
        End Try
    End Sub
End Class
