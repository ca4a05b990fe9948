' Lets the user pick database tables and write the rows whose D_E_L_E_T_ flag is 'N' from each one
' to a file in the chosen format: an Excel workbook, CSV, HTML or XML. It can also upload each XML
' file to a web endpoint after a license check. BtnExportar_Click checks the selection and the
' destination folder, then calls ExportarDados with a format keyword. ExportarDados opens one
' OleDb connection, queries each checked table and hands the DataTable to that format's writer,
' counting the writers that return True to choose the final message. The writers share lblTabela
' and BarraProgresso1 for progress and pump messages with DoEvents; the exportando flag stops a
' second export from starting during one. Option Compare Text makes every "=" string comparison
' here case-insensitive, including the format keywords and the table-name test in Timer1_Tick.
Option Compare Text

Imports System.Threading
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO

''' <summary>
''' Dialog that writes each checked table to its own file in the folder shown in txtDestinoExportar.
''' File names are appended straight onto that text, so the folder must end with a separator.
''' </summary>
Public Class FrmExportar
    ''' <summary>
    ''' Cursor position inside Panel2 when the left button went down; MouseMove subtracts it so the
    ''' window moves by the same amount as the mouse.
    ''' </summary>
    Private storedx As Integer
    Private storedy As Integer
    ''' <summary>
    ''' True from the start of ExportarDados until its Finally. The writers call DoEvents, so a
    ''' second click can be handled while an export is running; BtnExportar_Click returns at once
    ''' while this flag is set.
    ''' </summary>
    Private exportando As Boolean

    ''' <summary>
    ''' Plain integers that ChangeProgBarColor passes unchanged as the wParam of the window message.
    ''' </summary>
    Public Enum ProgressBarColor As Integer
        Green = &H1
        Red = &H2
        Yellow = &H3
        Outra = &H4 '(Reset)
    End Enum

    ''' <summary>
    ''' Declare Auto lets the runtime pick the ANSI or Unicode entry point; every argument is passed
    ''' as a plain integer.
    ''' </summary>
    Public Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    'Change the color of a ProgressBar
    Private Shared Sub ChangeProgBarColor(ByVal ProgressBar_Name As ProgressBar, ByVal ProgressBar_Color As ProgressBarColor)
        ' The message is sent to the bar's window handle and waits for the control to process it;
        ' reading Handle creates the handle if the control has none yet.
        SendMessage(ProgressBar_Name.Handle, &H410, ProgressBar_Color, 0)
    End Sub

    ''' <summary>
    ''' Writes only Tables(0) of the DataSet: bold column names in row 1, then each row as text from
    ''' row 2, with autofit columns. It returns True only if the final Save is reached; any error is
    ''' reported through a_sErrorMessage instead of being thrown.
    ''' </summary>
    Public Function ExportToExcel(ByVal a_sFilename As String, ByVal a_sData As DataSet, ByVal a_sFileTitle As String, ByRef a_sErrorMessage As String) As Boolean
        a_sErrorMessage = String.Empty
        Dim l_bOperationSuccessful As Boolean = False
        Dim l_DataSet As DataSet = Nothing

        Try
            l_DataSet = a_sData
            Dim l_ExcelApp As Microsoft.Office.Interop.Excel.Application = Nothing
            Dim l_Workbook As Microsoft.Office.Interop.Excel.Workbook = Nothing
            Dim l_Worksheet As Microsoft.Office.Interop.Excel.Worksheet = Nothing
            Dim l_Range As Microsoft.Office.Interop.Excel.Range = Nothing

            Try

                ' Manipulate properties to bypass alerts if egurgitated from all nooks and crannies of Excel
                l_ExcelApp = New Microsoft.Office.Interop.Excel.Application With {
                    .AlertBeforeOverwriting = False,
                    .DisplayAlerts = False
                }
                ' The new workbook is saved under the target name straight away, so the
                ' parameterless Save at the end writes to that same file.
                l_Workbook = l_ExcelApp.Workbooks.Add(Type.Missing)
                l_Workbook.SaveAs(a_sFilename, 56)
                l_Worksheet = CType(l_ExcelApp.ActiveWorkbook.ActiveSheet,  _
                                    Microsoft.Office.Interop.Excel.Worksheet)
                'DATA
                Dim i As Integer
                ' Index of the last column; a table with no columns gives -1 and the header loop
                ' does not run.
                Dim cont As Integer = l_DataSet.Tables(0).Columns.Count - 1
                For i = 0 To cont

                    ' Excel cells are 1-based, so column index i goes to sheet column i + 1 in row
                    ' 1.
                    l_Worksheet.Cells(1, i + 1) = l_DataSet.Tables(0).Columns(i).ToString()
                    l_Worksheet.Cells(1, i + 1).Font.Bold = True

                Next
                Dim linha As Integer = l_DataSet.Tables(0).Rows.Count
                ' si counts data rows from 1; DataRow si - 1 goes to sheet row si + 1. Example:
                ' with 3 rows, DataRows 0..2 fill sheet rows 2..4 below the header.
                For si As Integer = 1 To linha
                    For colu As Integer = 0 To l_DataSet.Tables(0).Columns.Count - 1
                        ' Every value is turned into text with ToString before it is written, so
                        ' the cells hold strings rather than numbers or dates.
                        l_Worksheet.Cells(si + 1, colu + 1) = l_DataSet.Tables(0).Rows(si - 1)(colu).ToString()
                    Next
                Next

                l_Worksheet.Columns.AutoFit()

                If String.IsNullOrEmpty(a_sFileTitle) Then
                    l_ExcelApp.Caption = "untitled"
                Else
                    l_ExcelApp.Caption = a_sFileTitle
                End If

                l_Workbook.Save()
                l_bOperationSuccessful = True
            Catch e As COMException
                ' COM failures get the specific messages below and are not passed to ErrorLogs;
                ' any other exception is logged in the next Catch.
                If e.ErrorCode = -2147221164 Then
                    ' Class not registered class error code
                    a_sErrorMessage = "Error in export: Please install Microsoft Office (Excel) to use the " & "Export to Excel feature."
                ElseIf e.ErrorCode = -2146827284 Then
                    ' Worksheet has an exceeding row limit error code.
                    a_sErrorMessage = "Error in export: Excel allows only 65,536 maximum rows in a sheet."
                Else
                    ' Any other COM failure keeps both the COM message and its numeric HRESULT so
                    ' it can be identified.
                    a_sErrorMessage = "Error in export: " & e.Message() & Environment.NewLine & " Error: " & e.ErrorCode
                End If
            Catch e As Exception
                ErrorLogs.Logerrors(e)
                a_sErrorMessage = "Error in export: " & e.Message()
            Finally
                ' Cleanup runs inside its own Try so that a failure while closing Excel cannot
                ' replace the result or message already set. If Excel was never created, the call
                ' on l_ExcelApp throws into the empty Catch; the other objects are Nothing in that
                ' case anyway.
                Try
                    If l_Workbook IsNot Nothing Then
                        l_Workbook.Close(Nothing, Nothing, Nothing)
                    End If
                    l_ExcelApp.Workbooks.Close()
                    l_ExcelApp.Quit()

                    ' COM wrappers are released from the innermost object outward, ending with the
                    ' application.
                    If l_Range IsNot Nothing Then
                        Marshal.ReleaseComObject(l_Range)
                    End If
                    If l_Worksheet IsNot Nothing Then
                        Marshal.ReleaseComObject(l_Worksheet)
                    End If
                    If l_Workbook IsNot Nothing Then
                        Marshal.ReleaseComObject(l_Workbook)
                    End If
                    If l_ExcelApp IsNot Nothing Then
                        Marshal.ReleaseComObject(l_ExcelApp)
                    End If
                Catch
                End Try
                ' Dropping the references and then forcing a collection and waiting for finalizers
                ' lets the COM wrappers go, so the Excel process is not held open by this program.
                l_Worksheet = Nothing
                l_Workbook = Nothing
                l_ExcelApp = Nothing
                GC.Collect()
                GC.WaitForPendingFinalizers()
            End Try
        Catch ex As Exception
            ' Catches anything that escapes the inner Try, including a throw from its Finally
            ' block.
            ErrorLogs.Logerrors(ex)
            a_sErrorMessage = "Error in export: " & ex.Message()
        End Try
        Return l_bOperationSuccessful
    End Function

    Private Sub Panel2_MouseDown(ByVal sender As Object, _
        ByVal e As MouseEventArgs) _
        Handles Panel2.MouseDown
        ' Records where the grab started, relative to Panel2.
        storedx = e.X
        storedy = e.Y
    End Sub

    Private Sub Panel2_MouseMove(ByVal sender As Object, _
        ByVal e As MouseEventArgs) _
        Handles Panel2.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' e.X is measured from the panel, which moves with the form, so only the change is
            ' applied. Example: grabbed at X = 10 and now at X = 25, the form moves 15 pixels
            ' right, and the grab point is again under the cursor.
            Me.Left = e.X - storedx + Me.Left
            Me.Top = e.Y - storedy + Me.Top
        End If
    End Sub

    ''' <summary>
    ''' Sets every list item to match the select-all box. The export button is enabled only when the
    ''' box is checked and the list is not empty.
    ''' </summary>
    Private Sub CkSelecionatodastabelas_CheckedChanged(sender As Object, e As EventArgs) Handles ckSelecionatodastabelas.CheckedChanged
        Dim ItensSelecionados As Integer = 0
        Dim Tamanho As Integer = ckListaTabelas.Items.Count - 1
        For i As Integer = 0 To Tamanho
            ' Each SetItemChecked raises ItemCheck, so CkListaTabelas_ItemCheck also sets
            ' btnExportar for every item; the If after this loop runs last and decides the final
            ' state.
            ckListaTabelas.SetItemChecked(i, ckSelecionatodastabelas.Checked)
            If ckSelecionatodastabelas.Checked Then
                ItensSelecionados += 1
            Else
                ' When the box is unchecked the counter swings between 0 and -1. With 3 items it
                ' goes 0 → -1 → 0 → -1, so it never rises above 0 and the button stays disabled.
                If ItensSelecionados < 0 Then
                    ItensSelecionados = 0
                Else
                    ItensSelecionados -= 1
                End If
            End If
        Next

        If ItensSelecionados > 0 Then
            btnExportar.Enabled = True
            ckSelecionatodastabelas.Focus()
        Else
            btnExportar.Enabled = False
        End If
    End Sub

    Private Sub FrmExportar_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Settings are read before the texts are translated and before PastaExportar fills the
        ' destination box.
        ConsultarConfiguracoes()

        TraduzirXML.TraduzirTextosFormulario(_IdiomaPadrao, "exportar", Me)
        ckListaTabelas.Enabled = True
        ckSelecionatodastabelas.Enabled = ckListaTabelas.Enabled
        ' The stored folder is used as it is; unlike the browse button, no separator is added
        ' here.
        txtDestinoExportar.Text = PastaExportar
        ' The list is emptied first so it holds only the names that GetAllTableNames adds.
        ckListaTabelas.Items.Clear()

        bancodedados.GetAllTableNames(ckListaTabelas)
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the item's state changes, so CheckedItems still shows the old set and
    ''' e.NewValue is the new state. Example: two items checked and one being unchecked gives Count
    ''' 2 &gt; 1, so the button stays enabled; the only checked item being unchecked gives Count 1,
    ''' so it is disabled.
    ''' </summary>
    Private Sub CkListaTabelas_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles ckListaTabelas.ItemCheck
        Dim itemSelected As String = CType(ckListaTabelas.SelectedItem, String)
        If e.NewValue = CheckState.Checked OrElse ckListaTabelas.CheckedItems.Count > 1 Then
            btnExportar.Enabled = True
        Else
            btnExportar.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Recounts the checked items from scratch. The button is enabled only if at least one item is
    ''' checked, a format option is chosen and the destination text is not blank.
    ''' </summary>
    Private Sub CkListaTabelas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ckListaTabelas.SelectedIndexChanged
        Dim ItensSelecionados As Integer = 0
        Dim Tamanho As Integer = ckListaTabelas.Items.Count - 1
        For i As Integer = 0 To Tamanho
            Dim checkedStatus As CheckState = ckListaTabelas.GetItemCheckState(i)
            If checkedStatus = CheckState.Checked Then
                ItensSelecionados += 1
            End If
        Next
        ' And and Or do not short-circuit, so every operand is evaluated; none of them has side
        ' effects.
        If ItensSelecionados > 0 And (rbExcel.Checked Or rbCSV.Checked Or rbHtml.Checked Or rbXML.Checked Or RbWeb.Checked) And txtDestinoExportar.Text.Trim <> "" Then
            btnExportar.Enabled = True
        Else
            btnExportar.Enabled = False
        End If
    End Sub

    Private Sub BtnExportar_Click(sender As Object, e As EventArgs) Handles btnExportar.Click
        ' Ignores clicks that arrive through DoEvents while an export is already running.
        If exportando Then Return
        Dim ItensSelecionados As Integer = 0
        Dim Tamanho As Integer = ckListaTabelas.Items.Count - 1
        For i As Integer = 0 To Tamanho
            Dim checkedStatus As CheckState = ckListaTabelas.GetItemCheckState(i)
            If checkedStatus = CheckState.Checked Then
                ItensSelecionados += 1
            End If
        Next

        Dim SomeError As Boolean = True
        ' Exports only if at least one table is checked and the trimmed destination exists as a
        ' directory; otherwise a popup asks the user to check the selection. The format options
        ' are tested in order, so the first checked one wins.
        If ItensSelecionados > 0 And txtDestinoExportar.Text.Trim <> "" And System.IO.Directory.Exists(txtDestinoExportar.Text.Trim) Then
            If rbExcel.Checked Then
                ' lblIdGrupo must hold an integer text or CInt throws; a value of 0 exports every
                ' group, as ExportarDados shows.
                ExportarDados("excel", CInt(lblIdGrupo.Text), lblGrupo.Text)
            ElseIf rbCSV.Checked Then
                ExportarDados("csv", CInt(lblIdGrupo.Text), lblGrupo.Text)
            ElseIf rbHtml.Checked Then
                ExportarDados("html", CInt(lblIdGrupo.Text), lblGrupo.Text)
            ElseIf rbXML.Checked Then
                ExportarDados("xml", CInt(lblIdGrupo.Text), lblGrupo.Text)
            ElseIf RbWeb.Checked Then
                ' The web format first reads two entries from the "Registro" section of the Perfil
                ' INI file, with empty defaults, and passes them to the license check. If the
                ' check fails, a translated error is shown and nothing is exported.
                Dim CaminhoArq As String = modINI.ReadIni(Perfil, "Registro", "IDKey", "")
                Dim Arquivo As String = modINI.ReadIni(Perfil, "Registro", "SRKey", "")

                If Not Licensas.ValidaLicenca(CaminhoArq, Arquivo) Then
                    Popup.PopupShow(TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10037"), TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10038"), "erro64x64")
                    Return
                End If

                ExportarDados("web", CInt(lblIdGrupo.Text), lblGrupo.Text)
            End If
        Else
            Popup.PopupShow(_OcorreuErro, _VerifiqueSelecionouTabela, "erro64x64")
        End If
    End Sub

    ''' <summary>
    ''' Every branch follows the same steps: open a connection, query each checked table, call that
    ''' format's writer, count the successes in Quant, then show a success screen if at least one
    ''' table succeeded, or an error popup if none did. A Tipo that matches no branch writes nothing
    ''' but still sets and clears the flags.
    ''' </summary>
    Sub ExportarDados(ByVal Tipo As String, Optional IdGrupo As Integer = 0, Optional NomeGrupo As String = "")

        Dim Quant As Integer = 0
        Dim Query As String = ""
        Dim NomeTabela As String = ""

        ' A positive group id adds a filter after the deletion clause; 0 or a negative id exports
        ' all groups. Example: IdGrupo = 7 appends " AND grupo = 7".
        If IdGrupo > 0 Then
            Query += " AND grupo = " & IdGrupo
        End If

        ' The saving label is hidden again after the Try block; if an exception leaves this method
        ' it stays visible unless a writer has already hidden it.
        lblSalvando.Visible = True

        ' Set before the Try so that the Finally always clears it, even when a query or a writer
        ' throws.
        exportando = True
        Try
        If Tipo = "excel" Then
            ' One connection serves every table in this branch; Using disposes it even when Fill
            ' throws.
            Using DADOS As New OleDbConnection(CONNECTION_STRING)
            DADOS.Open()
            Me.UseWaitCursor = True

            For i As Integer = 0 To ckListaTabelas.Items.Count - 1
                Dim checkedStatus As CheckState = ckListaTabelas.GetItemCheckState(i)
                If checkedStatus = CheckState.Checked Then
                    Dim DtDados As New DataTable
                    Dim nome As String = ckListaTabelas.Items(i).ToString
                    ' The list item text is used directly as the table name. Each table must have
                    ' a D_E_L_E_T_ column, and a grupo column when filtering, or Fill throws out
                    ' of this method. Example: table TAB with group 7 runs "Select * from TAB
                    ' WHERE D_E_L_E_T_='N'  AND grupo = 7".
                    Dim ComandoSQL = "Select * from " & nome & " WHERE D_E_L_E_T_='N' " & Query
                    Dim Da = New OleDbDataAdapter(ComandoSQL, DADOS)

                    Da.Fill(DtDados)

                    ' Only the Excel file name includes the group name. Example: folder
                    ' "D:\Dados\", table TAB and group G1 give "D:\Dados\TABG1.xlsx".
                    If DatatableToExcel(DtDados, nome, txtDestinoExportar.Text & nome & NomeGrupo & ".xlsx") Then
                        Quant += 1
                        DtDados.Clear()
                    End If

                End If
            Next
            Me.UseWaitCursor = False

            ' One successful table is enough for the success screen, even if others failed; each
            ' failing writer has already shown its own popup.
            If Quant > 0 Then
                Funcoes.TelaMensagem(Me, _ExportadoSucesso, _ExportacaoSucesso, False, True, "Ok", My.Resources.Resources.confirmar64x64, 314, 133, "finalizar")
            Else
                Popup.PopupShow(_OcorreuErro, _NaoPossivelExportar, "erro64x64")
            End If
            ' Closed explicitly; leaving the Using block would also dispose the connection.
            DADOS.Close()
            End Using
        ElseIf Tipo = "csv" Then
            Using DADOS As New OleDbConnection(CONNECTION_STRING)
            DADOS.Open()
            Me.UseWaitCursor = True

            For i As Integer = 0 To ckListaTabelas.Items.Count - 1
                Dim checkedStatus As CheckState = ckListaTabelas.GetItemCheckState(i)
                If checkedStatus = CheckState.Checked Then
                    Dim DtDados As New DataTable
                    Dim nome As String = ckListaTabelas.Items(i).ToString
                    Dim ComandoSQL = "Select * from " & nome & " WHERE D_E_L_E_T_='N' " & Query
                    Dim Da = New OleDbDataAdapter(ComandoSQL, DADOS)

                    Da.Fill(DtDados)

                    ' CSV, HTML and XML file names are only folder + table name + extension, so
                    ' exports of different groups to one folder overwrite each other.
                    If ExportarToCSV(DtDados, nome, txtDestinoExportar.Text & nome & ".csv") Then
                        Quant += 1
                        DtDados.Clear()
                    End If
                End If
            Next
            Me.UseWaitCursor = False

            If Quant > 0 Then
                Funcoes.TelaMensagem(Me, _ExportadoSucesso, _ExportacaoSucesso, False, True, "Ok", My.Resources.Resources.confirmar64x64, 314, 133, "finalizar")
            Else
                Popup.PopupShow(_OcorreuErro, _NaoPossivelExportar, "erro64x64")
            End If
            DADOS.Close()
            End Using

        ElseIf Tipo = "html" Then
            Using DADOS As New OleDbConnection(CONNECTION_STRING)
            DADOS.Open()
            Me.UseWaitCursor = True

            For i As Integer = 0 To ckListaTabelas.Items.Count - 1
                Dim checkedStatus As CheckState = ckListaTabelas.GetItemCheckState(i)
                If checkedStatus = CheckState.Checked Then
                    Dim DtDados As New DataTable
                    Dim nome As String = ckListaTabelas.Items(i).ToString
                    Dim ComandoSQL = "Select * from " & nome & " WHERE D_E_L_E_T_='N' " & Query
                    Dim Da = New OleDbDataAdapter(ComandoSQL, DADOS)

                    Da.Fill(DtDados)

                    If ConvertToHtmlFile(DtDados, nome, txtDestinoExportar.Text & nome & ".html") Then
                        Quant += 1
                        DtDados.Clear()
                    End If
                End If
            Next
            Me.UseWaitCursor = False

            If Quant > 0 Then
                Funcoes.TelaMensagem(Me, _ExportadoSucesso, _ExportacaoSucesso, False, True, "Ok", My.Resources.Resources.confirmar64x64, 314, 133, "finalizar")
            Else
                Popup.PopupShow(_OcorreuErro, _NaoPossivelExportar, "erro64x64")
            End If
            DADOS.Close()
            End Using

        ElseIf Tipo = "xml" Then
            Using DADOS As New OleDbConnection(CONNECTION_STRING)
            DADOS.Open()
            Me.UseWaitCursor = True

            For i As Integer = 0 To ckListaTabelas.Items.Count - 1
                Dim checkedStatus As CheckState = ckListaTabelas.GetItemCheckState(i)
                If checkedStatus = CheckState.Checked Then
                    Dim DtDados As New DataTable
                    Dim nome As String = ckListaTabelas.Items(i).ToString
                    Dim ComandoSQL = "Select * from " & nome & " WHERE D_E_L_E_T_='N' " & Query
                    Dim Da = New OleDbDataAdapter(ComandoSQL, DADOS)

                    Da.Fill(DtDados)

                    ' ExportarToXML has no error handling of its own, so a write failure throws
                    ' out of ExportarDados instead of counting as a failed table.
                    If ExportarToXML(DtDados, nome, txtDestinoExportar.Text & nome & ".xml") Then
                        Quant += 1
                        DtDados.Clear()
                    End If
                End If
            Next
            Me.UseWaitCursor = False

            If Quant > 0 Then
                ' The XML and web branches take their success title from translation key 10007
                ' instead of _ExportadoSucesso.
                Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _ExportacaoSucesso, False, True, "Ok", My.Resources.Resources.confirmar64x64, 314, 133, "finalizar")
            Else
                Popup.PopupShow(_OcorreuErro, _NaoPossivelExportar, "erro64x64")
            End If
            DADOS.Close()
            End Using
        ElseIf Tipo = "web" Then
            ' Writes each table to XML like the xml branch, and after each successful write tries
            ' to upload that file. Any exception from the upload leaves this method; the Finally
            ' still resets the cursor and exportando.
            Dim NomeDaTabela As String = ""
            Using DADOS As New OleDbConnection(CONNECTION_STRING)
            DADOS.Open()
            Me.UseWaitCursor = True

            For i As Integer = 0 To ckListaTabelas.Items.Count - 1
                Dim checkedStatus As CheckState = ckListaTabelas.GetItemCheckState(i)
                If checkedStatus = CheckState.Checked Then
                    Dim DtDados As New DataTable
                    NomeDaTabela = ckListaTabelas.Items(i).ToString
                    Dim ComandoSQL = "Select * from " & NomeDaTabela & " WHERE D_E_L_E_T_='N' " & Query
                    Dim Da = New OleDbDataAdapter(ComandoSQL, DADOS)

                    Da.Fill(DtDados)

                    If ExportarToXML(DtDados, NomeDaTabela, txtDestinoExportar.Text & NomeDaTabela & ".xml") Then
                        Quant += 1
                        DtDados.Clear()

                        'Inicio do comando para copiar para o site
                        Dim IdSerial As String = modINI.ReadIni(Perfil, "Registro", "SRKey", "")

                        ' If the SRKey entry is empty the upload is skipped, but the table still
                        ' counts as exported.
                        If IdSerial <> "" Then
                            Dim comando As String = "a=cGFzdGE="
                            ' The stored serial is decrypted and then Base64-encoded before it
                            ' goes into the query string.
                            Dim postDados As String = "&k=" & EncodeBase64(Encriptacao.DecryptData(IdSerial))
                            Dim CaminhoArquivoTransf As String = txtDestinoExportar.Text & NomeDaTabela & ".xml"

                            ' If the file is missing, a success screen is shown for that table and
                            ' no upload happens.
                            If Not File.Exists(CaminhoArquivoTransf) Then
                                Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _ExportacaoSucesso, False, True, "Ok", My.Resources.Resources.confirmar64x64, 314, 133, "finalizar")
                            Else
                                Dim resposta As String
                                ' UploadFile sends the file in a POST request to WebLinkSecure
                                ' followed by the command and key; the response bytes are turned
                                ' into text as ASCII.
                                Using WebClient As New System.Net.WebClient
                                    comando = "a=dHJhbnNmZXJpcl9hcnF1aXZvcw=="
                                    postDados = "&k=" & EncodeBase64(Encriptacao.DecryptData(IdSerial))
                                    Dim Responsebytes As Byte() = WebClient.UploadFile(WebLinkSecure & comando & postDados, CaminhoArquivoTransf)
                                    resposta = System.Text.Encoding.ASCII.GetString(Responsebytes)
                                End Using
                            End If
                        End If

                        'FIM DO COMANDO
                    End If
                End If
            Next
            Me.UseWaitCursor = False

            If Quant > 0 Then
                Funcoes.TelaMensagem(Me, TraduzirXML.LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _ExportacaoSucesso, False, True, "Ok", My.Resources.Resources.confirmar64x64, 314, 133, "finalizar")
            Else
                Popup.PopupShow(_OcorreuErro, _NaoPossivelExportar, "erro64x64")
            End If
            DADOS.Close()
            End Using
        End If
        Finally
            ' Runs on every exit, so the wait cursor is cleared and the export button works again
            ' after a failure.
            Me.UseWaitCursor = False
            exportando = False
        End Try
        ' Reached only when no exception has left the Try block.
        lblSalvando.Visible = False
    End Sub

    '   ********************************************************************************
    '
    '   Converte do DataTable para o XLS via Excel.
    '   
    '   ********************************************************************************

    Private Function DatatableToExcel(ByVal dtTemp As DataTable, Titulo As String, Arquivo As String) As Boolean
        ' Starts a new Excel instance for each table and adds a sheet named after the table. It
        ' writes column names in row 1 and raw values from row 2, autofits, replaces any existing
        ' file and saves. It returns True on success; on failure it logs the error, closes Excel
        ' without prompts and shows the message.
        Dim Status As Boolean = False
        Dim ExcelApp As Microsoft.Office.Interop.Excel.Application = Nothing
        Dim xlLivro As Microsoft.Office.Interop.Excel.Workbook = Nothing
        Dim xlPlan As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Dim NumLinhas As Integer
        Dim xlTab As Microsoft.Office.Interop.Excel.Worksheet = Nothing
        Try
            lblTabela.Text = _LendoTabela & " " & Titulo & " ..."
            BarraProgresso1.Visible = True
            BarraProgresso1.Value = 0
            'Cria a aplicação Excel
            ExcelApp = New Microsoft.Office.Interop.Excel.Application
            NumLinhas = 0
            xlLivro = ExcelApp.Workbooks.Add
            xlPlan = CType(xlLivro.ActiveSheet, Microsoft.Office.Interop.Excel.Worksheet)
            ' The added sheet becomes the active one, and ExcelApp.Cells refers to the active
            ' sheet, so the writes below land on xlTab. Excel rejects some sheet names, such as
            ' one longer than 31 characters; that throws into the Catch.
            xlTab = CType(ExcelApp.Worksheets.Add, Microsoft.Office.Interop.Excel.Worksheet)
            xlTab.Name = Titulo
            ExcelApp.Caption = Titulo

            Dim ArrDeColunas As DataTable = dtTemp
            Dim i As Integer = 0
            Dim NumLinha As Integer = 0
            'CrieCabecalho

            ExcelApp.Cells.Clear()

            ' This counts the same rows as Rows.Count and sets the progress maximum, so the bar
            ' ends exactly full.
            For Each dr As DataRow In ArrDeColunas.Rows
                NumLinhas += 1
            Next

            BarraProgresso1.Maximum = NumLinhas

            'Popular Colunas
            For Each dc As DataColumn In ArrDeColunas.Columns
                i += 1
                ExcelApp.Cells(1, i) = dc.ColumnName()
            Next
            'Popular Linhas
            For Each dr As DataRow In ArrDeColunas.Rows
                ' Each row moves the bar one step, sleeps 50 ms and pumps messages so the form
                ' keeps redrawing. The delay alone adds about 10 seconds for 200 rows.
                BarraProgresso1.Value += 1
                Thread.Sleep(50)
                System.Windows.Forms.Application.DoEvents()

                NumLinha += 1
                i = 0
                For Each dc As DataColumn In ArrDeColunas.Columns
                    i += 1
                    ' Values are written as stored, unlike ExportToExcel, which turns every value
                    ' into text.
                    ExcelApp.Cells(NumLinha + 1, i) = dr(dc.ColumnName)
                Next
            Next
            xlTab.Columns.AutoFit()
            ' The old file is deleted first because alerts are left on here, and overwriting an
            ' existing file would otherwise bring up a prompt.
            If File.Exists(Arquivo) Then File.Delete(Arquivo)
            xlLivro.SaveAs(Arquivo)
            xlLivro.Close()
            ExcelApp.Quit()


            ' dtTemp is the caller's table, so this empties it too.
            ArrDeColunas.Clear()
            BarraProgresso1.Value = 0
            Status = True
            lblTabela.Text = ""
            BarraProgresso1.Visible = False
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Try
                If ExcelApp IsNot Nothing Then
                    ' Alerts are turned off so that quitting with an unsaved workbook does not
                    ' wait on a dialog.
                    ExcelApp.DisplayAlerts = False
                    ExcelApp.Quit()
                End If
            Catch
            End Try
            Status = False
            BarraProgresso1.Value = 0
            lblTabela.Text = ""
            lblSalvando.Visible = False
            BarraProgresso1.Visible = False
            Popup.PopupShow(_OcorreuErro, ex.Message, "erro64x64")
        Finally
            Try
                ' Each object is released whether the export worked or not; the empty Catch keeps
                ' a release failure from changing the result.
                If xlTab IsNot Nothing Then Marshal.ReleaseComObject(xlTab)
                If xlPlan IsNot Nothing Then Marshal.ReleaseComObject(xlPlan)
                If xlLivro IsNot Nothing Then Marshal.ReleaseComObject(xlLivro)
                If ExcelApp IsNot Nothing Then Marshal.ReleaseComObject(ExcelApp)
            Catch
            End Try
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End Try

        Return Status
    End Function

    Private Function ExportarToCSV(ByVal dtTemp As DataTable, Titulo As String, Arquivo As String) As Boolean
        ' Builds the whole file in memory: a header of column names, then one line per row, with a
        ' ";" after every field, including the last one. Example: columns A and B with the row (1,
        ' x) give "A;B;" and "1;x;". Values are written as they are, without quotes.
        Dim status As Boolean = False
        Try
            Dim sb As New StringBuilder
            lblTabela.Text = _LendoTabela & " " & Titulo & " ..."
            BarraProgresso1.Visible = True
            BarraProgresso1.Value = 0
            'Recolela o valor máximo para a barra de progresso
            Dim NumLinhas As Integer = 0
            Dim ArrDeColunas As DataTable = dtTemp
            Dim NumColunas As Integer = 0
            Dim NumLinha As Integer = 0
            Dim NomeDaColuna As String = ""
            Dim LinhaDaColuna As String = ""
            Dim Valores As String = ""
            For Each dr As DataRow In ArrDeColunas.Rows
                NumLinhas += 1
            Next
            ' The bar maximum equals the row count, so one step per row fills it exactly.
            BarraProgresso1.Maximum = NumLinhas
            'popular COLUNA
            For Each dc As DataColumn In ArrDeColunas.Columns
                NomeDaColuna += dc.ColumnName & ";"
            Next
            sb.Append(NomeDaColuna & vbNewLine)

            'popular LINHA
            For Each dr As DataRow In ArrDeColunas.Rows
                ' Same 50 ms pause and message pump per row as the Excel writer.
                BarraProgresso1.Value += 1
                Thread.Sleep(50)
                System.Windows.Forms.Application.DoEvents()

                NumLinha += 1
                NumColunas = 0
                LinhaDaColuna = ""
                For Each dc As DataColumn In ArrDeColunas.Columns
                    NumColunas += 1
                    LinhaDaColuna &= dr(dc.ColumnName) & ";"
                Next
                sb.Append(LinhaDaColuna & vbNewLine)
            Next

            Valores = sb.ToString

            If File.Exists(Arquivo) Then File.Delete(Arquivo)
            'Escreve o arquivo
            Dim objWriter As New System.IO.StreamWriter(Arquivo, False)
            If File.Exists(Arquivo) Then
                ' WriteLine adds a line break after text that already ends in one, so the file
                ' ends with an empty line.
                objWriter.WriteLine(Valores)
                objWriter.Close()
            Else
                MkDir(Arquivo)
                objWriter.WriteLine(Valores)
                objWriter.Close()
            End If

            ' Empties the caller's DataTable, because ArrDeColunas refers to the same object.
            ArrDeColunas.Clear()
            BarraProgresso1.Value = 0
            status = True
            lblTabela.Text = ""
            BarraProgresso1.Visible = False
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            ' On failure the error is logged, the progress UI is reset and the message is shown;
            ' the caller sees False.
            status = False
            BarraProgresso1.Value = 0
            lblTabela.Text = ""
            lblSalvando.Visible = False
            BarraProgresso1.Visible = False
            Popup.PopupShow(_OcorreuErro, ex.Message, "erro64x64")
        End Try
        Return status
    End Function

    Private Function ExportarToXML(ByVal dtTemp As DataTable, Titulo As String, Arquivo As String) As Boolean
        ' The row loop only animates the bar, at 100 ms per row, and does no data work; WriteXml
        ' then writes the whole table in one call. There is no Try here, so any failure reaches
        ' ExportarDados.
        Dim status As Boolean = False
        Dim ArrDeColunas As DataTable = dtTemp
        Dim drAux As DataRow
        Dim NumColunas As Integer = 0
        Dim NumLinha As Integer = 0
        Dim MaximoValor As Integer = 0
        lblTabela.Text = _LendoTabela & " " & Titulo & " ..."
        BarraProgresso1.Visible = True
        BarraProgresso1.Value = 0
        For Each dr As DataRow In ArrDeColunas.Rows
            MaximoValor += 1
        Next
        BarraProgresso1.Maximum = MaximoValor
        For Each dr As DataRow In ArrDeColunas.Rows
            BarraProgresso1.Value += 1
            Thread.Sleep(100)
            System.Windows.Forms.Application.DoEvents()
        Next
        BarraProgresso1.Value = 0
        ' WriteXml needs a table name, and this also renames the caller's table to the list item's
        ' name.
        ArrDeColunas.TableName = Titulo
        ' The second argument asks WriteXml to include related child tables as well.
        ArrDeColunas.WriteXml(Arquivo, True)
        status = True
        lblTabela.Text = ""
        BarraProgresso1.Visible = False
        Return status
    End Function

    Public Function ConvertToHtmlFile(ByVal myTable As DataTable, Titulo As String, Arquivo As String) As Boolean
        ' Builds a complete HTML page in a StringBuilder and then writes it to Arquivo, replacing
        ' any existing file. Column names become upper-case header cells, and the title and cell
        ' values are inserted without HTML encoding. There is no Try, so failures reach the
        ' caller.
        Dim status As Boolean = False
        Dim LinhaDaTabela As String = ""
        Dim s As New StringBuilder
        Dim i As Integer = 0
        lblTabela.Text = _LendoTabela & " " & Titulo & " ..."
        BarraProgresso1.Visible = True
        BarraProgresso1.Value = 0
        'Recolela o valor máximo para a barra de progresso
        If (myTable Is Nothing) Then
            ' The null check comes after the label and bar are already shown, so a Nothing table
            ' leaves them visible when this throws.
            Throw New ArgumentNullException("myTable")
        End If

        For Each dr As DataRow In myTable.Rows
            i += 1
        Next
        BarraProgresso1.Maximum = i

        s.Append("<html>" & ControlChars.CrLf)
        s.Append("<head>" & ControlChars.CrLf)
        s.Append("<title>" & Titulo & "</title>" & ControlChars.CrLf)
        s.Append("</head>" & ControlChars.CrLf)
        s.Append("<body>" & ControlChars.CrLf)
        s.Append("<!--" & ControlChars.CrLf)
        ' An HTML comment records the program name, version, creation time and company name in the
        ' page.
        s.Append("Application: " & _NomeDoPrograma & ControlChars.CrLf)
        s.Append("Version: " & Application.ProductVersion & ControlChars.CrLf)
        s.Append("Created: " & Now & ControlChars.CrLf)
        s.Append("Author: " & Application.CompanyName & ControlChars.CrLf)
        s.Append("-->" & ControlChars.CrLf)
        s.Append("<div style='font: Bold 14px Arial; text-align: center'>" & Titulo & "</div><br>" & ControlChars.CrLf)

        s.Append(ControlChars.Tab & "<table id='table-1' border='0px' cellpadding='5' cellspacing='0' style='border: solid 1px #c0c0c0; font: Normal 12px Arial;'>" & ControlChars.CrLf)

        s.Append(ControlChars.Tab & ControlChars.Tab & "<tr valign='top' style='background-color: #e9e9e9; font-weight:bold; color: #000000;text-align: center;'>" & ControlChars.CrLf)
        ' table header

        For Each myCol As DataColumn In myTable.Columns
            s.Append(ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<td align='left' valign='top' style='border: solid 1px #c0c0c0;'>")
            s.Append(myCol.ColumnName.ToUpper)
            s.Append("</td>" & ControlChars.CrLf)
        Next
        s.Append(ControlChars.Tab & ControlChars.Tab & "</tr>" & ControlChars.CrLf)

        Dim Contador As Integer = 1
        Dim Resultado As Integer = 0
        Dim cor As String

        ' table data
        For Each myRow As DataRow In myTable.Rows
            cor = "background-color: #ffffff;"
            ' Contador starts at 1 for the first row, so odd rows stay white and even rows get the
            ' tinted background; the second row is the first tinted one.
            Resultado = Contador Mod 2

            BarraProgresso1.Value += 1
            Thread.Sleep(50)
            System.Windows.Forms.Application.DoEvents()

            If Resultado = 0 Then
                cor = "background-color: #f0f8ff;"

            End If
            s.Append(ControlChars.Tab & ControlChars.Tab & "<tr align='left' valign='top' style='" & cor & "'>" & ControlChars.CrLf)
            For Each myCol As DataColumn In myTable.Columns
                s.Append(ControlChars.Tab & ControlChars.Tab & ControlChars.Tab & "<td align='left' valign='top' style='border: solid 1px #C0C0C0;'>")
                ' Each cell uses the value's ToString, in the column order of the DataTable.
                s.Append(myRow(myCol.ColumnName).ToString())
                s.Append("</td>" & ControlChars.CrLf)
            Next
            Contador += 1
            s.Append(ControlChars.Tab & ControlChars.Tab & "</tr>" & ControlChars.CrLf)
        Next
        BarraProgresso1.Value = 0

        s.Append(ControlChars.Tab & "</table>" & ControlChars.CrLf)
        s.Append(ControlChars.Tab & "<table id=" & Chr(34) & "header-fixed" & Chr(34) & " ></table>" & ControlChars.CrLf)
        s.Append("</body>" & ControlChars.CrLf)
        s.Append("</html>" & ControlChars.CrLf)
        LinhaDaTabela = s.ToString()
        lblTabela.Text = ""
        BarraProgresso1.Visible = False
        ' StreamWriter with append False creates or truncates the file before anything is written.
        Dim objWriter As New System.IO.StreamWriter(Arquivo, False)

        If File.Exists(Arquivo) Then
            objWriter.WriteLine(LinhaDaTabela)
            objWriter.Close()
        Else
            MkDir(Arquivo)
            objWriter.WriteLine(LinhaDaTabela)
            objWriter.Close()
        End If

        status = True
        Return status
    End Function

    Private Sub FrmExportar_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Enter_Para_Tab sees every key first; Escape then closes the form.
        Enter_Para_Tab(e)

        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Runs once, because it turns itself off first. It adds the group name to the title, checks
    ''' the item named EQUIPAMENTOS (matched without regard to case), then locks the list and the
    ''' select-all box so only that preselection can be exported.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        ' The title is extended each time this runs, so the timer must fire only once per form to
        ' avoid repeating the group name.
        Me.Text = Me.Text & " - " & _grupo & ": " & lblGrupo.Text
        Dim Tamanho As Integer = ckListaTabelas.Items.Count - 1
        For i As Integer = 0 To Tamanho
            If ckListaTabelas.Items(i).ToString = "EQUIPAMENTOS" Then
                ' Checking the item raises ItemCheck, which enables the export button.
                ckListaTabelas.SetItemChecked(i, True)
            End If
        Next

        ckListaTabelas.Enabled = False
        ckSelecionatodastabelas.Enabled = ckListaTabelas.Enabled
    End Sub

    Private Sub BtnProcurarPasta_Click(sender As Object, e As EventArgs) Handles BtnProcurarPasta.Click
        ' The browser starts at the saved default export folder.
        FolderBrowser1.Title = _InformePastaDestino
        FolderBrowser1.RootFolder = PastaExportar
        If FolderBrowser1.ShowDialog() = DialogResult.OK Then
            ' Given a trailing separator because file names are appended directly.
            ' "D:\Dados" becomes "D:\Dados\".
            txtDestinoExportar.Text = FolderBrowser1.SelectedPath & Path.DirectorySeparatorChar
        End If
    End Sub
End Class
