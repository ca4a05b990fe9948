' Saves the active query tab's SQL text to a .sql file and exports the tab's result grid to a
' semicolon-separated .csv file. Each handler reads the active tab's suffix from
' BtnFecharAbaAtiva.Tag and builds control names from it to find that tab's editor, status strip,
' page and grid. Saving writes the file, updates the path label and tab caption, and clears the
' modified marker. Failures are logged and their message is shown in that tab's error label.
' Option Compare Text makes the name and "*" checks below case-insensitive.
Option Compare Text

Imports System.IO
Imports Npgsql
Imports System.Data.SqlClient
Imports FastColoredTextBoxNS

Partial Public Class FrmEditorSQL
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Plain save: a tab whose path label still reads "*" has never been saved, so it falls back to
    ''' the same dialog flow as Save As, otherwise it overwrites the known path without asking.
    ''' </summary>
    Private Sub SalvarToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SalvarToolStripMenuItem.Click

        'Verifico se existe alguma aba aberta
        If ControleTabSQL.TabCount = 0 Then
            ' Nothing to save without a tab; the name lookups below assume an active tab exists.
            Exit Sub
        End If
        ' The tag holds the suffix shared by every control of the active tab, e.g. tag "3" yields
        ' "TxtQuery3", "LblArquivo3" and "TabPage3".
        Dim QualBotao As String = BtnFecharAbaAtiva.Tag

        Dim TxtQuery As String = "TxtQuery" & QualBotao
        Dim StatusStrip As String = "StatusStripQuery" & QualBotao
        Dim LabelCaminhoArquivo As String = "LblArquivo" & QualBotao
        Dim LabelError As String = "LblError" & QualBotao
        Dim Salvou As String = "LblAlterou" & QualBotao
        Dim TabPage As String = "TabPage" & QualBotao

        ' The labels start as detached instances so that, if the strip lacks an item, later
        ' assignments land on an unattached label instead of failing on Nothing.
        Dim LabelCaminho As New ToolStripStatusLabel
        Dim LabelMensagem As New ToolStripStatusLabel

        Dim TextBox As FastColoredTextBox = RecursiveFindControl(ControleTabSQL, TxtQuery)
        Dim StatuStrip As StatusStrip = RecursiveFindControl(ControleTabSQL, StatusStrip)
        Dim Aba As TabPage = RecursiveFindControl(ControleTabSQL, TabPage)

        Dim LabelSalvou As New ToolStripStatusLabel

        ' Picks out the three status labels by their suffixed names; the strip is the only source
        ' of the current path and the modified marker.
        For Each Item In StatuStrip.Items
            If Item.Name = LabelCaminhoArquivo Then
                LabelCaminho = StatuStrip.Items(Item.Name)
            End If
            If Item.Name = LabelError Then
                LabelMensagem = StatuStrip.Items(Item.Name)
            End If
            If Item.Name = Salvou Then
                LabelSalvou = StatuStrip.Items(Item.Name)
            End If

        Next

        Try
            If LabelCaminho.Text = "*" Then

                SalvarDialogo.Title = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10006")
                SalvarDialogo.FileName = ""
                SalvarDialogo.DefaultExt = "*.sql"
                SalvarDialogo.Filter = "SQL|*.sql"

                ' An empty editor is never saved and no dialog is shown.
                If TextBox.Text.Length > 0 Then
                    If SalvarDialogo.ShowDialog() = Windows.Forms.DialogResult.OK Then
                        System.IO.File.WriteAllText(SalvarDialogo.FileName, TextBox.Text)
                        ' Moves the caret back to the start of the text after the save.
                        TextBox.SelectionStart = 0
                        LabelCaminho.Text = SalvarDialogo.FileName
                        Aba.Text = LabelCaminho.Text
                        BtnFecharAbaAtiva.ToolTipText = Aba.Text
                        ' Clearing tag, text, tooltip and image of the modified label marks the
                        ' tab as unchanged.
                        LabelSalvou.Tag = ""
                        LabelSalvou.Text = ""
                        LabelSalvou.ToolTipText = ""
                        LabelSalvou.Image = Nothing
                        UpdateRecentFiles(SalvarDialogo.FileName)
                    End If
                End If
            Else
                ' The known-path branch rewrites the file in place and does not touch the
                ' recent-files list or the tab caption.
                System.IO.File.WriteAllText(LabelCaminho.Text, TextBox.Text)
                LabelSalvou.Tag = ""
                LabelSalvou.Text = ""
                LabelSalvou.ToolTipText = ""
                LabelSalvou.Image = Nothing
            End If

        Catch ex As Exception
            Logerrors(ex)
            LabelMensagem.Text = ex.Message
        End Try


    End Sub

    ''' <summary>
    ''' Always asks for a new path, even when the tab already has one, and then repoints the tab,
    ''' its caption and the close button's tooltip to the chosen file.
    ''' </summary>
    Private Sub SalvarComoToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SalvarComoToolStripMenuItem.Click

        'Verifico se existe alguma aba aberta
        If ControleTabSQL.TabCount = 0 Then
            Exit Sub
        End If
        Dim QualBotao As String = BtnFecharAbaAtiva.Tag

        Dim TxtQuery As String = "TxtQuery" & QualBotao
        Dim StatusStrip As String = "StatusStripQuery" & QualBotao
        Dim LabelCaminhoArquivo As String = "LblArquivo" & QualBotao
        Dim LabelError As String = "LblError" & QualBotao
        Dim Salvou As String = "LblAlterou" & QualBotao
        Dim TabPage As String = "TabPage" & QualBotao


        Dim LabelSalvou As New ToolStripStatusLabel
        Dim LabelCaminho As New ToolStripStatusLabel
        Dim LabelMensagem As New ToolStripStatusLabel

        Dim TextBox As FastColoredTextBox = RecursiveFindControl(ControleTabSQL, TxtQuery)
        Dim StatuStrip As StatusStrip = RecursiveFindControl(ControleTabSQL, StatusStrip)
        Dim Aba As TabPage = RecursiveFindControl(ControleTabSQL, TabPage)

        For Each Item In StatuStrip.Items
            If Item.Name = LabelCaminhoArquivo Then
                LabelCaminho = StatuStrip.Items(Item.Name)
            End If
            If Item.Name = LabelError Then
                LabelMensagem = StatuStrip.Items(Item.Name)
            End If
            If Item.Name = Salvou Then
                LabelSalvou = StatuStrip.Items(Item.Name)
            End If
        Next

        Try
            SalvarDialogo.Title = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10006")
            SalvarDialogo.FileName = ""
            SalvarDialogo.DefaultExt = "*.sql"
            SalvarDialogo.Filter = "SQL|*.sql"

            If TextBox.Text.Length > 0 Then
                ' Cancelling the dialog leaves the path and the modified marker as they were.
                If SalvarDialogo.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    System.IO.File.WriteAllText(SalvarDialogo.FileName, TextBox.Text)
                    TextBox.SelectionStart = 0
                    Aba.Text = SalvarDialogo.FileName
                    LabelCaminho.Text = SalvarDialogo.FileName
                    BtnFecharAbaAtiva.ToolTipText = Aba.Text
                    LabelSalvou.Tag = ""
                    LabelSalvou.Text = ""
                    LabelSalvou.ToolTipText = ""
                    LabelSalvou.Image = Nothing
                    UpdateRecentFiles(SalvarDialogo.FileName)
                End If
            End If
        Catch ex As Exception
            Logerrors(ex)
            LabelMensagem.Text = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' There is no tab-count check here, so callers must only invoke it while a tab with a result
    ''' grid is active.
    ''' </summary>
    Private Sub SalvarResultadoGrid()


        Dim QualBotao As String = BtnFecharAbaAtiva.Tag

        Dim TxtQuery As String = "TxtQuery" & QualBotao
        Dim StatusStripOriginal As String = "StatusStripQuery" & QualBotao
        Dim LabelCaminhoArquivo As String = "LblArquivo" & QualBotao
        Dim LabelError As String = "LblError" & QualBotao
        Dim NomeDataGridView As String = "DgvResultado" & QualBotao

        Dim LabelMensagem As New ToolStripStatusLabel
        Dim TextBox As FastColoredTextBox = RecursiveFindControl(ControleTabSQL, TxtQuery)
        Dim StatuStrip As StatusStrip = RecursiveFindControl(ControleTabSQL, StatusStripOriginal)
        Dim dataGridView As DataGridView = RecursiveFindControl(ControleTabSQL, NomeDataGridView)

        For Each Item In StatuStrip.Items
            If Item.Name = LabelError Then
                LabelMensagem = StatuStrip.Items(Item.Name)
                Exit For
            End If
        Next

        Try
            SalvarDialogo.Title = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10006")
            SalvarDialogo.FileName = ""
            SalvarDialogo.DefaultExt = "*.csv"
            ' The filter's display text is localized, and " CSV|*.csv" is appended to it.
            SalvarDialogo.Filter = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "editorsql", "10033") & " CSV|*.csv"
            Dim headers As String() = dataGridView.Columns.Cast(Of DataGridViewColumn)().Select(Function(header) header.HeaderText).ToArray()
            ' Skips the grid's placeholder new row and turns empty cells into "" so every row has
            ' one string per column.
            Dim rows = dataGridView.Rows.Cast(Of DataGridViewRow)().Where(Function(row) Not row.IsNewRow).Select(Function(row) Array.ConvertAll(row.Cells.Cast(Of DataGridViewCell).ToArray(), Function(c) If(c.Value IsNot Nothing, c.Value.ToString(), "")))
            ' rows is a lazy query: Count enumerates it here and the loop enumerates it again
            ' while writing. A grid with headers but no data rows is not exported.
            If rows.Count > 0 Then
                If SalvarDialogo.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Headers and rows use ";" as separator, and each field is passed through
                    ' CampoCsv.
                    Using sw As New StreamWriter(SalvarDialogo.FileName)
                        ' Escreva os cabeçalhos como a primeira linha
                        sw.WriteLine(String.Join(";", headers.Select(AddressOf CampoCsv)))
                        ' Escreva cada linha de dados como uma linha subsequente
                        For Each line In rows
                            sw.WriteLine(String.Join(";", line.Select(AddressOf CampoCsv)))
                        Next
                    End Using
                    ' Hands the saved path to Process.Start so the file is opened right after it
                    ' is written.
                    System.Diagnostics.Process.Start(SalvarDialogo.FileName)
                End If
            End If
        Catch ex As Exception
            Logerrors(ex)
            LabelMensagem.Text = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Thin event entry for the grid's save button; it has no Handles clause, so it runs only where
    ''' it is attached as a handler.
    ''' </summary>
    Private Sub XBtnResultadoSalvarClick(sender As Object, e As EventArgs)
        SalvarResultadoGrid()
    End Sub

    ''' <summary>
    ''' Quotes a field only when it contains the separator, a quote or a line break, doubling inner
    ''' quotes: a;b"c becomes "a;b""c", while abc stays abc. A Nothing value is returned as Nothing.
    ''' </summary>
    Private Function CampoCsv(valor As String) As String
        If valor IsNot Nothing AndAlso valor.IndexOfAny(New Char() {";"c, """"c, ControlChars.Cr, ControlChars.Lf}) >= 0 Then
            Return """" & valor.Replace("""", """""") & """"
        End If
        Return valor
    End Function


End Class
