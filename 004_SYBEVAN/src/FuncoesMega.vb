''' <summary>
''' Sets the status label's text, then either shows it with a wait cursor on the form or, when
''' lLimpar is True, hides it and restores the default cursor.
''' </summary>
Module FuncoesMega

    Public Sub Processando(Formumlario As Form, LabelMsg As ToolStripStatusLabel, Mensagem As String, Optional lLimpar As Boolean = False)
        LabelMsg.Text = Mensagem

        If lLimpar = True Then
            Formumlario.Cursor = Cursors.Default
            Formumlario.UseWaitCursor = False
            LabelMsg.Visible = False
        Else
            Formumlario.UseWaitCursor = True
            Formumlario.Cursor = Cursors.WaitCursor
            LabelMsg.Visible = True
        End If
    End Sub

End Module
