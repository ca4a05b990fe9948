' Lists the open connections of the main form and keeps them in step with its tab pages, pairing
' each list item with a tab through equal Tag strings. Option Compare Text makes those =
' comparisons ignore case. Deleting one or all entries asks for confirmation first, then removes
' the matching tabs from FrmTelaInicial.ControleTab before the list items, and hides the tab
' control once no page is left. Double-clicking an item brings its tab to the front, and a hint
' label changes while the pointer is over the delete buttons.
Option Compare Text

Public Class FrmListaConexoes

    ''' <summary>
    ''' Pointer position inside Panel2 at mouse-down, used as the anchor while dragging the form.
    ''' </summary>
    Private storedx As Integer
    Private storedy As Integer

    Private Sub Panel2_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs)
        storedx = e.X
        storedy = e.Y
    End Sub

    Private Sub Panel2_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs)

        ' Moves the form by the pointer's offset from the anchor: pressing at (10,5) and moving to
        ' (14,8) shifts the form 4 right and 3 down, so the pressed point stays under the pointer.
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Me.Left += e.X - storedx
            Me.Top += e.Y - storedy
        End If
    End Sub

    Private Sub FrmListaConexoes_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        ThemeBotoes(BtnExcluir, False)
        ThemeBotoes(BtnExcluirTudo, False)
        ThemeBotoes(BtnCancelar, False)

        TraduzirXml.TraduzirTextosFormulario(idiomas._IdiomaPadrao, "ListaConexoes", Me)

        LblAviso.Text = idiomas._DuploCliqueConectar

        ' The image lists come from FrmTelaInicial, so the list shows the same icons as the main
        ' form.
        ListView1.LargeImageList = FrmTelaInicial.ListaImagens64x64
        ListView1.SmallImageList = FrmTelaInicial.ListaImagens24x24

    End Sub

    ''' <summary>
    ''' For each selected item, only the first tab with a matching Tag is removed. Tabs are removed
    ''' before list items because both passes read the current selection.
    ''' </summary>
    Private Sub ExcluirUmRegistro()

        If ListView1.SelectedItems.Count > 0 Then

            If TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._DesejaFecharConexao, True, True, "", My.Resources.Resources.ajuda, 314, 153, "finalizar") = DialogResult.OK Then

                For i As Integer = 0 To ListView1.SelectedItems.Count - 1
                    Dim t As String = ListView1.SelectedItems(i).Tag.ToUpper  'Corrigido erro devido ao clique duplo

                    For index As Integer = 0 To FrmTelaInicial.ControleTab.TabPages.Count - 1
                        If t.ToUpper = FrmTelaInicial.ControleTab.TabPages(index).Tag.ToString.ToUpper Then
                            FrmTelaInicial.ControleTab.TabPages.RemoveAt(index)
                            Exit For
                        End If
                    Next
                Next

                For i As Integer = 0 To ListView1.SelectedItems.Count - 1
                    Dim x As Integer = ListView1.SelectedItems.Item(i).Index
                    ListView1.Items.RemoveAt(x)
                Next

            End If

        End If

        ' Runs even when nothing was selected or the prompt was declined, so an empty tab control
        ' is hidden in every case.
        If FrmTelaInicial.ControleTab.TabPages.Count = 0 Then FrmTelaInicial.ControleTab.Visible = False

    End Sub

    Private Sub ExcluirTudo()

        ' With no tab pages open, nothing happens: there is no prompt and the list stays as it is.
        If FrmTelaInicial.ControleTab.TabPages.Count > 0 Then

            If TelaMensagem(Me, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._DesejaFecharTodasJanelas, True, True, "", My.Resources.Resources.ajuda, 314, 153, "finalizar") = DialogResult.OK Then

                FrmTelaInicial.ControleTab.TabPages.Clear()
                FrmTelaInicial.ControleTab.Visible = False
                ListView1.Items.Clear()
                FrmTelaInicial.PainelConexoes.Visible = False
                ' Sets OK as the form's result before closing, so a ShowDialog call can see that
                ' every connection was closed.
                Me.DialogResult = DialogResult.OK
                Me.Close()

            End If

        End If

    End Sub

    Private Sub BtnExcluir_Click(sender As System.Object, e As System.EventArgs) Handles BtnExcluir.Click
        ExcluirUmRegistro()
    End Sub

    Private Sub BtnExcluirTudo_Click(sender As System.Object, e As System.EventArgs) Handles BtnExcluirTudo.Click
        ExcluirTudo()
    End Sub

    Private Sub ListView1_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseDoubleClick

        If ListView1.Items.Count > 0 Then
            ' Uses the focused item, which the double-click has just set, rather than the
            ' selection. The loop stops at the first tab with a matching Tag.
            Dim x As Integer = ListView1.FocusedItem.Index
            Dim t As String = ListView1.Items(x).Tag.ToUpper    'Corrigido erro devido ao clique duplo

            For Each aba As Control In FrmTelaInicial.ControleTab.TabPages
                If aba.Tag.ToUpper = t.ToUpper Then
                    FrmTelaInicial.ControleTab.SelectedTab = aba
                    Exit For
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Each delete button shows its own hint while hovered, and MouseLeave restores the
    ''' double-click hint.
    ''' </summary>
    Private Sub BtnExcluir_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnExcluir.MouseMove
        LblAviso.Text = idiomas._ExcluirConexaoSelecionada
    End Sub

    Private Sub BtnExcluir_MouseLeave(sender As Object, e As System.EventArgs) Handles BtnExcluir.MouseLeave
        LblAviso.Text = idiomas._DuploCliqueConectar
    End Sub

    Private Sub BtnExcluirTudo_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles BtnExcluirTudo.MouseMove
        LblAviso.Text = idiomas._ExcluirTodasConexoes
    End Sub

    Private Sub BtnExcluirTudo_MouseLeave(sender As Object, e As System.EventArgs) Handles BtnExcluirTudo.MouseLeave
        LblAviso.Text = idiomas._DuploCliqueConectar
    End Sub

    Private Sub BtnCancelar_Click(sender As System.Object, e As System.EventArgs) Handles BtnCancelar.Click
        Me.Close()
    End Sub

    Private Sub ListView1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ListView1.KeyDown
        ' The Delete key works like the delete button, with the same confirmation.
        If e.KeyCode = Keys.Delete Then
            ExcluirUmRegistro()
        End If
    End Sub

End Class
