' Loads a file of groups or devices into a grid and then saves each grid row into the program's
' data, reporting per-row problems at the end. The user picks a file with PictureBox4, and
' BtnValidar reads it as Excel (through the ACE OLE DB provider), semicolon-separated text or XML
' into DataGridView1. BtnValidar also enables btnImportar only after a load that yields rows.
' BtnImportar then walks the grid rows, checks them with ExisteNomeGrupo, ExisteGrupo and
' ExisteEquipamento, and saves them through SalvarGrupos or SalvarEquipamentos. After each saved
' row it refreshes the tree and listing on FrmTelaInicial. Option Compare Text makes the file's
' plain string comparisons, such as the checks against "", case-insensitive.
Option Compare Text
Imports System.Data.OleDb
Imports System.IO
Imports System.Threading
Imports System.Xml

Public Class FrmImportar
    ''' <summary>
    ''' Cursor position inside Panel2 at the moment the button went down, kept so MouseMove can
    ''' shift the form by the drag distance.
    ''' </summary>
    Dim storedx As Integer
    Dim storedy As Integer
    Private Sub Panel2_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel2.MouseDown
        storedx = e.X
        storedy = e.Y
    End Sub
    Private Sub Panel2_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel2.MouseMove
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            ' Example: pressed at X=10, cursor now at e.X=25, so Left grows by 15 and the grabbed
            ' point stays under the cursor. Because the panel moves with the form, the next event
            ' is measured from the new position, and each step adds only the new offset.
            Me.Left = e.X - storedx + Me.Left
            Me.Top = e.Y - storedy + Me.Top
        End If
    End Sub
    Private Sub BtnImportar_Click(sender As Object, e As EventArgs) Handles btnImportar.Click
        ' When the grid allows user-added rows, its empty new row is counted here, so this test
        ' only stops a grid that has no rows at all.
        If DataGridView1.Rows.Count = 0 Then
            Popup.PopupShow(Idiomas._OcorreuErro, "Não há algo para importar, verifique!", "erro64x64")
            Exit Sub
        End If
        lblSalvando.Text = Idiomas._lendo

        ' erros counts rows that failed, and numberID is the 1-based number of the processed row
        ' used in each warning. maxrows becomes the progress bar's Maximum and mensagemerro the
        ' heading of the warning window.
        Dim erros As Integer = 0
        Dim numberID As Integer = 0
        Dim maxrows As Integer = 0
        Dim mensagemerro As String = ""
        Dim warnings As New List(Of String)
        warnings.Clear()

        BarraProgresso1.Value = 0

        ' Groups mode reads id, grupoprincipal, titulo and tipo from each row by column name.
        If rbGrupos.Checked = True Then
            mensagemerro = Idiomas._mensagemerroimportacaogrupo

            Try
                ' The count equals the grid's row count less its empty new row and becomes the
                ' bar's Maximum, so the last row fills it.
                For Each row As DataGridViewRow In DataGridView1.Rows  ' Faz A contagem para montar o total da barra de progresso.
                    If Not row.IsNewRow Then maxrows = maxrows + 1
                Next
                BarraProgresso1.Maximum = maxrows

                For Each row As DataGridViewRow In DataGridView1.Rows
                    If row.IsNewRow Then Continue For
                    numberID = numberID + 1
                    BarraProgresso1.Visible = True
                    BarraProgresso1.Value += 1
                    lblSalvando.Visible = True

                    ' Each IIf maps a missing or blank cell to a default. A DBNull cell from an
                    ' Excel or XML table gives "" from ToString, so it takes the default too.
                    ' OrElse keeps ToString from running on Nothing.
                    Dim ID As String = IIf(row.Cells("id").Value Is Nothing OrElse row.Cells("id").Value.ToString.Trim = "", "0", row.Cells("id").Value)
                    Dim grupoprincipal As String = IIf(row.Cells("grupoprincipal").Value Is Nothing OrElse row.Cells("grupoprincipal").Value.ToString.Trim = "", "", row.Cells("grupoprincipal").Value)
                    Dim titulo As String = IIf(row.Cells("titulo").Value Is Nothing OrElse row.Cells("titulo").Value.ToString.Trim = "", "", row.Cells("titulo").Value)
                    Dim tipo As String = IIf(row.Cells("tipo").Value Is Nothing OrElse row.Cells("tipo").Value.ToString.Trim = "", "", row.Cells("tipo").Value)

                    ' Rows whose tipo is clouddriveapp or editorsql are passed over silently: they
                    ' advance the progress bar and numberID but add no error or warning.
                    If tipo.ToLower <> "clouddriveapp" And tipo.ToLower <> "editorsql" Then
                        lblTabela.Text = Idiomas._lendo & " " & Idiomas._Linha & " " & numberID & " - " & titulo & " ..."
                        lblSalvando.Text = Idiomas._lendo
                        ' The import runs on the UI thread. The short sleep and DoEvents let the
                        ' labels and progress bar repaint between rows, and they also let other
                        ' queued events run. At 50 ms a row, 200 rows spend about 10 seconds
                        ' sleeping.
                        Thread.Sleep(50)
                        Application.DoEvents()

                        If titulo.Trim = "" Then
                            erros += 1
                            warnings.Add("[" & Idiomas._Linha & ": " & numberID & "] " & Idiomas._campoembranco)
                        Else
                            ' grupoprincipal is a String, so this assignment stores "0" for a row
                            ' with no parent value.
                            If grupoprincipal = "" Then
                                grupoprincipal = 0
                            End If
                            ' The duplicate check receives the file's ID. The ID is only replaced
                            ' by 0 afterwards when ChkID is off, so the save then leaves the
                            ' choice of id to SalvarGrupos.
                            If ExisteNomeGrupo(titulo, ID, grupoprincipal, "novo") = False Then
                                If ChkID.Checked = False Then ID = 0
                                ' A False result from SalvarGrupos is reported with the same
                                ' "already exists" wording as a duplicate found by the check
                                ' above.
                                If SalvarGrupos(Me, titulo, "novo", ID, grupoprincipal, False) = True Then
                                    lblSalvando.Text = Idiomas._Salvando
                                    ' The main form's tree and listing are rebuilt after every
                                    ' saved row, not once at the end, so the cost of the import
                                    ' grows with the number of saved rows.
                                    Call ListarGrupos(FrmTelaInicial.TreeView1, FrmTelaInicial.ControleTab, "novo", "", True, 0, 1)
                                    FrmTelaInicial.AtualizarListagem("")
                                Else
                                    erros += 1
                                    warnings.Add("[" & Idiomas._Linha & ": " & numberID & "] " & Idiomas._grupo & " '" & titulo & "' " & Idiomas._JaExiste)
                                End If
                            Else
                                erros += 1
                                warnings.Add("[" & Idiomas._Linha & ": " & numberID & "] " & Idiomas._grupo & " '" & titulo & "' " & Idiomas._JaExiste)
                            End If
                        End If
                    End If
                Next
                BarraProgresso1.Visible = False
                lblTabela.Text = ""
                lblSalvando.Visible = False
            Catch ex As Exception
                Logerrors(ex)
                BarraProgresso1.Visible = False
                lblTabela.Text = ""
                lblSalvando.Visible = False
                ' A caught exception replaces the count with 1, and the rows saved before it stay
                ' saved.
                erros = 1
                TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._OcorreuErro & vbNewLine & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
            End Try

        ElseIf rbEquipamentos.Checked = True Then
            mensagemerro = Idiomas._mensagemerroimportacaodispositivos
            ' With the combo blank, each row's own grupo column chooses the target group.
            ' Otherwise every row goes into the group picked in the combo.
            If cmbGrupos.Text.Trim = "" Then ' Se não foi selecionada um grupo na combo, importará os grupos que estão na tabela do excel.

                Try
                    For Each row As DataGridViewRow In DataGridView1.Rows  ' Faz A contagem para montar o total da barra de progresso.
                        If Not row.IsNewRow Then maxrows = maxrows + 1
                    Next
                    BarraProgresso1.Maximum = maxrows

                    For Each row As DataGridViewRow In DataGridView1.Rows

                        ' Rows whose grupo is DBNull are skipped without a warning. They do not
                        ' advance numberID or the progress bar, so the bar can stop short of its
                        ' Maximum. A grid filled from CSV holds strings, never DBNull, so this
                        ' filter never skips those rows.
                        If Not row.IsNewRow AndAlso IsDBNull(row.Cells("grupo").Value) = False Then
                            numberID = numberID + 1
                            BarraProgresso1.Visible = True
                            BarraProgresso1.Value += 1
                            lblSalvando.Visible = True

                            ' With ChkID checked, a blank or non-numeric id throws here, and the
                            ' Catch below then ends the whole import. Rows saved before that point
                            ' stay saved. The same goes for grupo at the next line and for any
                            ' non-numeric altura, largura, autentica, audio or cor.
                            Dim id As Integer = If(ChkID.Checked, CInt(row.Cells("id").Value), 0)
                            Dim grupo_principal As Integer = CInt(row.Cells("grupo").Value)
                            Dim tipo As String = IIf(row.Cells("tipo").Value Is Nothing OrElse row.Cells("tipo").Value.ToString.Trim = "", "", row.Cells("tipo").Value)
                            Dim imagem As String = IIf(row.Cells("imagem").Value Is Nothing OrElse row.Cells("imagem").Value.ToString.Trim = "", "", row.Cells("imagem").Value)
                            Dim endereco As String = IIf(row.Cells("endereco").Value Is Nothing OrElse row.Cells("endereco").Value.ToString.Trim = "", "", row.Cells("endereco").Value)
                            Dim portardp As String = IIf(row.Cells("portardp").Value Is Nothing OrElse row.Cells("portardp").Value.ToString.Trim = "", "", row.Cells("portardp").Value)
                            Dim titulo As String = IIf(row.Cells("titulo").Value Is Nothing OrElse row.Cells("titulo").Value.ToString.Trim = "", "", row.Cells("titulo").Value)
                            Dim localizacao As String = IIf(row.Cells("localizacao").Value Is Nothing OrElse row.Cells("localizacao").Value.ToString.Trim = "", "", row.Cells("localizacao").Value)
                            Dim dominio As String = IIf(row.Cells("dominio").Value Is Nothing OrElse row.Cells("dominio").Value.ToString.Trim = "", "", row.Cells("dominio").Value)
                            Dim usuario As String = IIf(row.Cells("usuario").Value Is Nothing OrElse row.Cells("usuario").Value.ToString.Trim = "", "", row.Cells("usuario").Value)
                            Dim senha As String = IIf(row.Cells("senha").Value Is Nothing OrElse row.Cells("senha").Value.ToString.Trim = "", "", row.Cells("senha").Value)
                            Dim salvarsenha As String = IIf(row.Cells("salvarsenha").Value Is Nothing OrElse row.Cells("salvarsenha").Value.ToString.Trim = "", "", row.Cells("salvarsenha").Value)
                            Dim autoconectar As String = IIf(row.Cells("autoconectar").Value Is Nothing OrElse row.Cells("autoconectar").Value.ToString.Trim = "", "", row.Cells("autoconectar").Value)
                            Dim altura As Integer = IIf(row.Cells("altura").Value Is Nothing OrElse row.Cells("altura").Value.ToString.Trim = "", 0, row.Cells("altura").Value)
                            Dim largura As Integer = IIf(row.Cells("largura").Value Is Nothing OrElse row.Cells("largura").Value.ToString.Trim = "", 0, row.Cells("largura").Value)
                            Dim telacheia As String = IIf(row.Cells("telacheia").Value Is Nothing OrElse row.Cells("telacheia").Value.ToString.Trim = "", "", row.Cells("telacheia").Value)
                            Dim areatrabalho As String = IIf(row.Cells("areatrabalho").Value Is Nothing OrElse row.Cells("areatrabalho").Value.ToString.Trim = "", "", row.Cells("areatrabalho").Value)
                            Dim impressoras As String = IIf(row.Cells("impressoras").Value Is Nothing OrElse row.Cells("impressoras").Value.ToString.Trim = "", "", row.Cells("impressoras").Value)
                            Dim discos As String = IIf(row.Cells("discos").Value Is Nothing OrElse row.Cells("discos").Value.ToString.Trim = "", "", row.Cells("discos").Value)
                            Dim dispositivos As String = IIf(row.Cells("dispositivos").Value Is Nothing OrElse row.Cells("dispositivos").Value.ToString.Trim = "", "", row.Cells("dispositivos").Value)
                            Dim portas As String = IIf(row.Cells("portas").Value Is Nothing OrElse row.Cells("portas").Value.ToString.Trim = "", "", row.Cells("portas").Value)
                            Dim smartcards As String = IIf(row.Cells("smartcards").Value Is Nothing OrElse row.Cells("smartcards").Value.ToString.Trim = "", "", row.Cells("smartcards").Value)
                            Dim autentica As Integer = IIf(row.Cells("autentica").Value Is Nothing OrElse row.Cells("autentica").Value.ToString.Trim = "", 0, row.Cells("autentica").Value)
                            Dim audio As Integer = IIf(row.Cells("audio").Value Is Nothing OrElse row.Cells("audio").Value.ToString.Trim = "", 0, row.Cells("audio").Value)
                            Dim cor As Integer = IIf(row.Cells("cor").Value Is Nothing OrElse row.Cells("cor").Value.ToString.Trim = "", 0, row.Cells("cor").Value)
                            Dim portatelnet As String = IIf(row.Cells("portatelnet").Value Is Nothing OrElse row.Cells("portatelnet").Value.ToString.Trim = "", "", row.Cells("portatelnet").Value)
                            Dim telnet As String = IIf(row.Cells("telnet").Value Is Nothing OrElse row.Cells("telnet").Value.ToString.Trim = "", "", row.Cells("telnet").Value)
                            Dim linhatelnet As String = IIf(row.Cells("linhatelnet").Value Is Nothing OrElse row.Cells("linhatelnet").Value.ToString.Trim = "", "", row.Cells("linhatelnet").Value)
                            Dim redimensionar As String = IIf(row.Cells("redimensionar").Value Is Nothing OrElse row.Cells("redimensionar").Value.ToString.Trim = "", "", row.Cells("redimensionar").Value)
                            ' FullRDP and MinhaAreaTrabalho default to "0" rather than "" when
                            ' blank.
                            Dim FullRDP As String = IIf(row.Cells("FullRDP").Value Is Nothing OrElse row.Cells("FullRDP").Value.ToString.Trim = "", "0", row.Cells("FullRDP").Value)
                            Dim MinhaAreaTrabalho As String = IIf(row.Cells("MinhaAreaTrabalho").Value Is Nothing OrElse row.Cells("MinhaAreaTrabalho").Value.ToString.Trim = "", "0", row.Cells("MinhaAreaTrabalho").Value)

                            lblTabela.Text = Idiomas._lendo & " " & Idiomas._Linha & " " & numberID & " - " & endereco & " ..."
                            lblSalvando.Text = Idiomas._lendo
                            Thread.Sleep(50)
                            Application.DoEvents()

                            ' A device needs both a titulo and an endereco. A row missing either
                            ' counts as one error with the blank-field warning.
                            If titulo.Trim = "" Or endereco.Trim = "" Then
                                erros += 1
                                warnings.Add("[" & Idiomas._Linha & ": " & numberID & "] " & Idiomas._campoembranco)
                            Else
                                ' The checks run in order: the group must exist, then the endereco
                                ' must not already be in that group, and only then is the row
                                ' saved.
                                If ExisteGrupo(grupo_principal) = True Then
                                    If ExisteEquipamento(grupo_principal, endereco) = False Then

                                        ' tipo overrides the file's imagem. "computadores" gets
                                        ' "computador_conectado.png" and "impressoras" gets
                                        ' "impressoras", while every other tipo keeps the imagem
                                        ' value from the row.
                                        If tipo.ToLower = "computadores" Then
                                            imagem = "computador_conectado.png"
                                        ElseIf tipo.ToLower = "impressoras" Then
                                            imagem = "impressoras"
                                        End If
                                        If ChkID.Checked = False Then
                                            id = 0
                                        End If
                                        ' Saved in "novo" mode with the file's id when ChkID is
                                        ' checked, or 0 otherwise. The empty string in the
                                        ' argument list is passed in place of a column value.
                                        If SalvarEquipamentos(grupo_principal, tipo, imagem, endereco, portardp, titulo, localizacao, dominio, usuario, senha, salvarsenha, autoconectar, altura, largura, telacheia, areatrabalho, impressoras, discos, dispositivos, portas, smartcards, autentica, audio, cor, portatelnet, linhatelnet, telnet, "", redimensionar, FullRDP, MinhaAreaTrabalho, "novo", id) = True Then
                                            lblSalvando.Text = Idiomas._Salvando
                                            Call ListarGrupos(FrmTelaInicial.TreeView1, FrmTelaInicial.ControleTab, "novo", "", True, 0, 1)
                                            FrmTelaInicial.AtualizarListagem("")
                                        Else
                                            erros += 1
                                            ' A failed save is reported with the group name and
                                            ' endereco in the same "already exists" wording as a
                                            ' detected duplicate.
                                            warnings.Add("[" & Idiomas._Linha & ": " & numberID & "] " & Idiomas._grupo & " '" & NomeGrupo(grupo_principal) & "' - " & Idiomas._Endereco & " '" & endereco & "' " & Idiomas._JaExiste & ".")
                                        End If
                                    Else
                                        erros += 1
                                        warnings.Add("[" & Idiomas._Linha & ": " & numberID & "] " & Idiomas._grupo & " '" & NomeGrupo(grupo_principal) & "' - " & Idiomas._Endereco & " '" & endereco & "' " & Idiomas._JaExiste & ".")
                                    End If
                                Else
                                    erros += 1
                                    ' The warning still asks NomeGrupo for the name of the group
                                    ' that ExisteGrupo did not find.
                                    warnings.Add("[" & Idiomas._Linha & ": " & numberID & "] " & Idiomas._grupo & " '" & NomeGrupo(grupo_principal) & "' " & Idiomas._NaoExiste)
                                End If
                            End If
                        End If
                    Next
                    BarraProgresso1.Visible = False
                    lblTabela.Text = ""
                    lblSalvando.Visible = False
                Catch ex As Exception
                    Logerrors(ex)
                    BarraProgresso1.Visible = False
                    lblTabela.Text = ""
                    lblSalvando.Visible = False
                    erros = 1
                    TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._OcorreuErro & vbNewLine & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
                End Try
            Else
                ' Selected-group mode: the grupo column is ignored, and every row is saved into
                ' the one group chosen in the combo.
                Try ' Se foi selecionado um grupo, serão importados todos os dispositivos no grupo selecionado.
                    Dim valueID As Integer = 0
                    ' Only an index above 0 is accepted. Index 0, or -1 when text was typed
                    ' without picking an item, ends the import with the not-found message before
                    ' any row is read.
                    If cmbGrupos.SelectedIndex > 0 Then
                        Dim combo As ComboTagLista = CType(cmbGrupos.Items.Item(cmbGrupos.SelectedIndex), ComboTagLista)
                        ' The chosen item's ItemData becomes the group id used for every row in
                        ' this run.
                        valueID = CInt(combo.ItemData)
                    Else
                        TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._grupo & " " & Idiomas._NaoEncontrado, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
                        Exit Sub
                    End If

                    For Each row As DataGridViewRow In DataGridView1.Rows       ' Faz A contagem para montar o total da barra de progresso.
                        If Not row.IsNewRow Then maxrows = maxrows + 1
                    Next
                    BarraProgresso1.Maximum = maxrows

                    For Each row As DataGridViewRow In DataGridView1.Rows       ' Inicia a Importação.
                        ' Unlike the per-row-group branch, this loop has no DBNull filter on
                        ' grupo, so every non-new row is processed.
                        If row.IsNewRow Then Continue For
                        numberID = numberID + 1
                        BarraProgresso1.Visible = True
                        BarraProgresso1.Value += 1
                        lblSalvando.Visible = True

                        ' Every row targets the same group, so ExisteGrupo below gives the same
                        ' answer for all rows.
                        Dim grupo_principal As Integer = valueID
                        Dim tipo As String = IIf(row.Cells("tipo").Value Is Nothing OrElse row.Cells("tipo").Value.ToString.Trim = "", "", row.Cells("tipo").Value)
                        Dim imagem As String = IIf(row.Cells("imagem").Value Is Nothing OrElse row.Cells("imagem").Value.ToString.Trim = "", "", row.Cells("imagem").Value)
                        Dim endereco As String = IIf(row.Cells("endereco").Value Is Nothing OrElse row.Cells("endereco").Value.ToString.Trim = "", "", row.Cells("endereco").Value)
                        Dim portardp As String = IIf(row.Cells("portardp").Value Is Nothing OrElse row.Cells("portardp").Value.ToString.Trim = "", "", row.Cells("portardp").Value)
                        Dim titulo As String = IIf(row.Cells("titulo").Value Is Nothing OrElse row.Cells("titulo").Value.ToString.Trim = "", "", row.Cells("titulo").Value)
                        Dim localizacao As String = IIf(row.Cells("localizacao").Value Is Nothing OrElse row.Cells("localizacao").Value.ToString.Trim = "", "", row.Cells("localizacao").Value)
                        Dim dominio As String = IIf(row.Cells("dominio").Value Is Nothing OrElse row.Cells("dominio").Value.ToString.Trim = "", "", row.Cells("dominio").Value)
                        Dim usuario As String = IIf(row.Cells("usuario").Value Is Nothing OrElse row.Cells("usuario").Value.ToString.Trim = "", "", row.Cells("usuario").Value)
                        Dim senha As String = IIf(row.Cells("senha").Value Is Nothing OrElse row.Cells("senha").Value.ToString.Trim = "", "", row.Cells("senha").Value)
                        Dim salvarsenha As String = IIf(row.Cells("salvarsenha").Value Is Nothing OrElse row.Cells("salvarsenha").Value.ToString.Trim = "", "", row.Cells("salvarsenha").Value)
                        Dim autoconectar As String = IIf(row.Cells("autoconectar").Value Is Nothing OrElse row.Cells("autoconectar").Value.ToString.Trim = "", "", row.Cells("autoconectar").Value)
                        Dim altura As Integer = IIf(row.Cells("altura").Value Is Nothing OrElse row.Cells("altura").Value.ToString.Trim = "", 0, row.Cells("altura").Value)
                        Dim largura As Integer = IIf(row.Cells("largura").Value Is Nothing OrElse row.Cells("largura").Value.ToString.Trim = "", 0, row.Cells("largura").Value)
                        Dim telacheia As String = IIf(row.Cells("telacheia").Value Is Nothing OrElse row.Cells("telacheia").Value.ToString.Trim = "", "", row.Cells("telacheia").Value)
                        Dim areatrabalho As String = IIf(row.Cells("areatrabalho").Value Is Nothing OrElse row.Cells("areatrabalho").Value.ToString.Trim = "", "", row.Cells("areatrabalho").Value)
                        Dim impressoras As String = IIf(row.Cells("impressoras").Value Is Nothing OrElse row.Cells("impressoras").Value.ToString.Trim = "", "", row.Cells("impressoras").Value)
                        Dim discos As String = IIf(row.Cells("discos").Value Is Nothing OrElse row.Cells("discos").Value.ToString.Trim = "", "", row.Cells("discos").Value)
                        Dim dispositivos As String = IIf(row.Cells("dispositivos").Value Is Nothing OrElse row.Cells("dispositivos").Value.ToString.Trim = "", "", row.Cells("dispositivos").Value)
                        Dim portas As String = IIf(row.Cells("portas").Value Is Nothing OrElse row.Cells("portas").Value.ToString.Trim = "", "", row.Cells("portas").Value)
                        Dim smartcards As String = IIf(row.Cells("smartcards").Value Is Nothing OrElse row.Cells("smartcards").Value.ToString.Trim = "", "", row.Cells("smartcards").Value)
                        Dim autentica As Integer = IIf(row.Cells("autentica").Value Is Nothing OrElse row.Cells("autentica").Value.ToString.Trim = "", 0, row.Cells("autentica").Value)
                        Dim audio As Integer = IIf(row.Cells("audio").Value Is Nothing OrElse row.Cells("audio").Value.ToString.Trim = "", 0, row.Cells("audio").Value)
                        Dim cor As Integer = IIf(row.Cells("cor").Value Is Nothing OrElse row.Cells("cor").Value.ToString.Trim = "", 0, row.Cells("cor").Value)
                        Dim portatelnet As String = IIf(row.Cells("portatelnet").Value Is Nothing OrElse row.Cells("portatelnet").Value.ToString.Trim = "", "", row.Cells("portatelnet").Value)
                        Dim telnet As String = IIf(row.Cells("telnet").Value Is Nothing OrElse row.Cells("telnet").Value.ToString.Trim = "", "", row.Cells("telnet").Value)
                        Dim linhatelnet As String = IIf(row.Cells("linhatelnet").Value Is Nothing OrElse row.Cells("linhatelnet").Value.ToString.Trim = "", "", row.Cells("linhatelnet").Value)
                        Dim redimensionar As String = IIf(row.Cells("redimensionar").Value Is Nothing OrElse row.Cells("redimensionar").Value.ToString.Trim = "", "", row.Cells("redimensionar").Value)
                        Dim FullRDP As String = IIf(row.Cells("FullRDP").Value Is Nothing OrElse row.Cells("FullRDP").Value.ToString.Trim = "", "0", row.Cells("FullRDP").Value)
                        Dim MinhaAreaTrabalho As String = IIf(row.Cells("MinhaAreaTrabalho").Value Is Nothing OrElse row.Cells("MinhaAreaTrabalho").Value.ToString.Trim = "", "0", row.Cells("MinhaAreaTrabalho").Value)
                        lblTabela.Text = Idiomas._lendo & " " & Idiomas._Linha & " " & numberID & " - " & endereco & " ..."

                        Thread.Sleep(50)
                        Application.DoEvents()
                        If titulo.Trim = "" Or endereco.Trim = "" Then
                            erros += 1
                            warnings.Add("[" & Idiomas._Linha & ": " & numberID & "] " & Idiomas._campoembranco)
                        Else
                            If ExisteGrupo(grupo_principal) = True Then
                                If ExisteEquipamento(grupo_principal, endereco) = False Then

                                    If tipo.ToLower = "computadores" Then
                                        imagem = "computador_conectado.png"
                                    ElseIf tipo.ToLower = "impressoras" Then
                                        imagem = "impressoras"
                                    End If
                                    ' The id is always 0 here, so ChkID has no effect in
                                    ' selected-group mode.
                                    If SalvarEquipamentos(grupo_principal, tipo, imagem, endereco, portardp, titulo, localizacao, dominio, usuario, senha, salvarsenha, autoconectar, altura, largura, telacheia, areatrabalho, impressoras, discos, dispositivos, portas, smartcards, autentica, audio, cor, portatelnet, linhatelnet, telnet, "", redimensionar, FullRDP, MinhaAreaTrabalho, "novo", 0) = True Then
                                        Call ListarGrupos(FrmTelaInicial.TreeView1, FrmTelaInicial.ControleTab, "novo", "", True, 0, 1)
                                        FrmTelaInicial.AtualizarListagem("")
                                    Else
                                        erros += 1
                                        warnings.Add("[" & Idiomas._Linha & ": " & numberID & "] " & Idiomas._grupo & " '" & NomeGrupo(grupo_principal) & "' - " & Idiomas._Endereco & " '" & endereco & "' " & Idiomas._JaExiste & ".")
                                    End If
                                Else
                                    erros += 1
                                    warnings.Add("[" & Idiomas._Linha & ": " & numberID & "] " & Idiomas._grupo & " '" & NomeGrupo(grupo_principal) & "' - " & Idiomas._Endereco & " '" & endereco & "' " & Idiomas._JaExiste & ".")
                                End If
                            Else
                                erros += 1
                                warnings.Add("[" & Idiomas._Linha & ": " & numberID & "] " & Idiomas._grupo & " '" & NomeGrupo(grupo_principal) & "' " & Idiomas._NaoExiste)
                            End If
                        End If

                    Next
                    ' Only lblSalvando is hidden here. The progress bar and lblTabela are reset
                    ' after the branches for all modes.
                    lblSalvando.Visible = False
                Catch ex As Exception
                    Logerrors(ex)
                    lblSalvando.Visible = False
                    erros = 1
                    TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._OcorreuErro & vbNewLine & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
                End Try
            End If
        End If
        ' Shared reset for every mode, reached also after a caught exception or when no mode was
        ' selected.
        BarraProgresso1.Value = 0
        BarraProgresso1.Visible = False
        lblTabela.Text = ""
        ' Only rows that raise erros open the warning list. In the groups branch, an existing or
        ' unsaved group also raises erros, so such a run opens the warning list. After a caught
        ' exception erros is 1 and the list may be empty; then
        ' neither the list nor the success message is shown.
        If erros > 0 Then
            Dim mensagem As New FrmMensagemAviso
            With mensagem
                ' The window title is read from the language file for the current language.
                .Text = LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007")
                .txtAviso.Text = mensagemerro
                .ListBox1.Items.Clear()
                .ListBox1.Items.AddRange(warnings.ToArray)
                ' The dialog opens only when warnings exist.
                If .ListBox1.Items.Count > 0 Then
                    .ShowDialog()
                End If
            End With
        Else
            ' Also reached when neither rbGrupos nor rbEquipamentos is checked. In that case no
            ' row is read, erros stays 0, and the success message appears.
            Call FrmTelaInicial.AtualizarListagem("")
            TelaMensagem(Me, Idiomas._Sucesso, Idiomas._Sucesso, False, True, "Ok", My.Resources.confirmar64x64, 314, 133, "finalizar")
        End If
    End Sub
    Private Sub FrmImportar_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Applies the translations for the "importar" section of the current language to the
        ' form's texts.
        Traduzir()
        TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "importar", Me)
    End Sub
    Private Sub RbEquipamentos_CheckedChanged(sender As Object, e As EventArgs) Handles rbEquipamentos.CheckedChanged
        ' Choosing devices mode enables and refills the group combo. When lblGrupo is blank, the
        ' list drops open so a group can be picked at once.
        If rbEquipamentos.Checked = True Then
            cmbGrupos.Enabled = True
            MostrarGrupos(cmbGrupos)
            cmbGrupos.Focus()
            If lblGrupo.Text = "" Then
                cmbGrupos.DroppedDown = True
            End If
        End If
    End Sub
    Private Sub RbGrupos_CheckedChanged(sender As Object, e As EventArgs) Handles rbGrupos.CheckedChanged
        If rbGrupos.Checked = True Then
            ' Groups mode ignores the combo, so it is only disabled and its text is left as it is.
            cmbGrupos.Enabled = False
        End If
    End Sub
    Private Sub BtnValidar_Click(sender As Object, e As EventArgs) Handles btnValidar.Click
        ' importfrom names the Excel sheet to read: "EQUIPAMENTOS" or "GRUPOS", queried as
        ' [EQUIPAMENTOS$] or [GRUPOS$]. It stays "" when neither mode is checked.
        Dim importfrom As String = ""
        ' Import stays disabled until one of the loads below yields rows. A failed or empty load
        ' therefore leaves it off.
        btnImportar.Enabled = False

        ' Clears the previous file's binding and columns before any format is loaded.
        DataGridView1.DataSource = Nothing
        DataGridView1.Columns.Clear()
        DataGridView1.Refresh()
        ' Only a blank path is caught here. A path to a missing or unreadable file surfaces as an
        ' exception inside the format branch.
        If txtOrigem.Text.Trim = "" Then
            TelaMensagem(Me, Idiomas._OcorreuErro, Idiomas._ArquivoNaoExiste, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
            txtOrigem.Focus()
            Exit Sub
        Else
            If rbEquipamentos.Checked = True Then
                importfrom = "EQUIPAMENTOS"
            ElseIf rbGrupos.Checked = True Then
                importfrom = "GRUPOS"
            End If
            ' Excel needs a mode, because the mode names the sheet. CSV and XML load even when no
            ' mode is checked.
            If rbExcel.Checked = True And (rbEquipamentos.Checked = True Or rbGrupos.Checked = True) Then
                Try
                    DataGridView1.DataSource = Nothing
                    ' The ACE 12.0 provider with Excel 12.0 properties reads .xlsx workbooks. By
                    ' default it treats the sheet's first row as column names, which is what lets
                    ' BtnImportar find cells by name.
                    Dim excelConnection As New OleDbConnection("Provider=Microsoft.ACE.OLEDB.12.0;Data Source=" + txtOrigem.Text.Trim + ";Extended Properties=Excel 12.0;")
                    Dim importadaDataAdapter As New OleDbDataAdapter("select * from [" & importfrom & "$]", excelConnection)
                    ' The mapping only renames the filled table. It is read back as Tables(0), so
                    ' the name has no effect on the grid.
                    importadaDataAdapter.TableMappings.Add("Table", "TestTable")
                    Dim importadaDataSet As New DataSet()
                    ' Fill opens the connection itself when it is closed and closes it again
                    ' afterwards.
                    importadaDataAdapter.Fill(importadaDataSet)
                    DataGridView1.DataSource = importadaDataSet.Tables(0)
                    If DataGridView1.Rows.Count > 0 Then
                        btnImportar.Enabled = True
                    End If
                    excelConnection.Close()
                Catch ex As Exception
                    Logerrors(ex)
                    TelaMensagem(Me, Idiomas._OcorreuErro, ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
                End Try
            ElseIf rbCSV.Checked = True Then
                Try
                    Dim pathfull As String = Path.GetDirectoryName(txtOrigem.Text.Trim)
                    Dim file As String = Path.GetFileName(txtOrigem.Text.Trim)
                    Dim line As String = ""
                    Dim splitArray() As String
                    If rbEquipamentos.Checked = True Then
                        ' These preset names survive only for an empty file. The header line read
                        ' below resizes and renames the columns from the file.
                        DataGridView1.ColumnCount = 37
                        DataGridView1.Columns(0).Name = "ID"
                        DataGridView1.Columns(1).Name = "GRUPO"
                        DataGridView1.Columns(2).Name = "TIPO"
                        DataGridView1.Columns(3).Name = "IMAGEM"
                        DataGridView1.Columns(4).Name = "ENDERECO"
                        DataGridView1.Columns(5).Name = "PORTARDP"
                        DataGridView1.Columns(6).Name = "TITULO"
                        DataGridView1.Columns(7).Name = "DESCRICAO"
                        DataGridView1.Columns(8).Name = "LOCALIZACAO"
                        DataGridView1.Columns(9).Name = "DOMINIO"
                        DataGridView1.Columns(10).Name = "USUARIO"
                        DataGridView1.Columns(11).Name = "SENHA"
                        DataGridView1.Columns(12).Name = "SALVARSENHA"
                        DataGridView1.Columns(13).Name = "AUTOCONECTAR"
                        DataGridView1.Columns(14).Name = "ALTURA"
                        DataGridView1.Columns(15).Name = "LARGURA"
                        DataGridView1.Columns(16).Name = "AUTENTICA"
                        DataGridView1.Columns(17).Name = "AUDIO"
                        DataGridView1.Columns(18).Name = "COR"
                        DataGridView1.Columns(19).Name = "ABA"
                        DataGridView1.Columns(20).Name = "TELACHEIA"
                        DataGridView1.Columns(21).Name = "AREATRABALHO"
                        DataGridView1.Columns(22).Name = "IMPRESSORAS"
                        DataGridView1.Columns(23).Name = "DISCOS"
                        DataGridView1.Columns(24).Name = "DISPOSITIVOS"
                        DataGridView1.Columns(25).Name = "PORTAS"
                        DataGridView1.Columns(26).Name = "SMARTCARDS"
                        DataGridView1.Columns(27).Name = "LOGINCALT"
                        DataGridView1.Columns(28).Name = "INCLUSAO"
                        DataGridView1.Columns(29).Name = "ALTERACAO"
                        DataGridView1.Columns(30).Name = "EXCLUSAO"
                        DataGridView1.Columns(31).Name = "PORTATELNET"
                        DataGridView1.Columns(32).Name = "TELNET"
                        DataGridView1.Columns(33).Name = "LINHATELNET"
                        DataGridView1.Columns(34).Name = "REDIMENSIONAR"
                        DataGridView1.Columns(35).Name = "MINHAAREATRABALHO"
                        DataGridView1.Columns(36).Name = "FULLRDP"
                    ElseIf rbGrupos.Checked = True Then
                        ' Four preset columns for groups, replaced the same way by the file's
                        ' header line.
                        DataGridView1.ColumnCount = 4
                        DataGridView1.Columns(0).Name = "ID"
                        DataGridView1.Columns(1).Name = "TITULO"
                        DataGridView1.Columns(2).Name = "IMAGEM"
                        DataGridView1.Columns(3).Name = "IMAGEMITEM"
                    End If

                    Using objReader As New StreamReader(txtOrigem.Text.Trim)
                    Dim i As Integer = 1
                    Do While objReader.Peek() <> -1
                        line = objReader.ReadLine()
                        ' Splitting is on ";" only, with no quote handling. A value that contains
                        ' a semicolon is split into two cells and shifts the rest of its line.
                        splitArray = Split(line, ";", , CompareMethod.Text)

                        ' i counts lines read, so i = 1 is the header line and every later line
                        ' becomes a grid row.
                        If i = 1 Then
                            ' The first line names the columns, as the export writes them, so the cells
                            ' are found by name whatever the column order of the file.
                            DataGridView1.ColumnCount = splitArray.Length
                            For c As Integer = 0 To splitArray.Length - 1
                                DataGridView1.Columns(c).Name = splitArray(c)
                            Next
                        Else
                            ' Every cell added this way is a String. Blank fields are "" and take
                            ' the defaults in BtnImportar, and a non-numeric id, grupo or number
                            ' field fails its conversion there.
                            DataGridView1.Rows.Add(splitArray)
                        End If
                        i = i + 1
                    Loop
                    End Using
                    If DataGridView1.Rows.Count > 0 Then
                        btnImportar.Enabled = True
                    End If
                Catch ex As Exception
                    Logerrors(ex)
                    TelaMensagem(Me, Idiomas._OcorreuErro, ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
                End Try
            ElseIf rbXML.Checked = True Then
                Try
                    DataGridView1.DataSource = Nothing
                    Dim xmlFile As XmlReader
                    ' ReadXml infers tables from the document's repeating elements. Only the first
                    ' inferred table is shown and imported.
                    xmlFile = XmlReader.Create(txtOrigem.Text.Trim, New XmlReaderSettings())
                    Dim dsInfo As New DataSet()
                    Using xmlFile
                        ' The Using block disposes the reader, closing the file once the DataSet
                        ' holds the data.
                        dsInfo.ReadXml(xmlFile)
                    End Using
                    DataGridView1.DataSource = dsInfo.Tables(0)
                    If DataGridView1.Rows.Count > 0 Then
                        btnImportar.Enabled = True
                    End If
                Catch ex As Exception
                    Logerrors(ex)
                    TelaMensagem(Me, Idiomas._OcorreuErro, ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
                End Try
            End If
        End If
    End Sub
    Private Sub PictureBox4_Click(sender As Object, e As EventArgs) Handles PictureBox4.Click
        ' The dialog opens in PastaExportar, where exported files are expected. The title,
        ' extension and filter follow the selected format.
        OpenFileDialog1.InitialDirectory = PastaExportar
        If rbExcel.Checked = True Then
            ' The "s" is appended directly after the translated text.
            OpenFileDialog1.Title = "Excel " & Idiomas._selecioneumarquivo & "s"
            OpenFileDialog1.DefaultExt = "*.xlsx"
            OpenFileDialog1.Filter = Idiomas._Arquivo & " Ms Excel (*.xlsx)|*.xlsx"
        ElseIf rbCSV.Checked = True Then
            OpenFileDialog1.Title = "Comma-separated values " & Idiomas._selecioneumarquivo & "s"
            OpenFileDialog1.DefaultExt = "*.csv"
            OpenFileDialog1.Filter = Idiomas._Arquivo & " Comma-separated values (CSV) (*.csv)|*.csv"
        ElseIf rbXML.Checked = True Then
            OpenFileDialog1.Title = "XML " & Idiomas._selecioneumarquivo & "s"
            OpenFileDialog1.DefaultExt = "*.xml"
            OpenFileDialog1.Filter = Idiomas._Arquivo & " XML (*.xml)|*.xml"
        End If
        If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' Picking a file only fills txtOrigem. BtnValidar must still be clicked to load it
            ' into the grid.
            txtOrigem.Text = OpenFileDialog1.FileName
        End If
    End Sub
    Private Sub FrmImportar_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Enter_Para_Tab handles the key first, then Escape closes the form.
        Enter_Para_Tab(e)
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' The timer fires once, because it disables itself on the first tick. When lblGrupo has
        ' text, copying it into cmbGrupos makes the combo text non-blank. That sends BtnImportar
        ' to the selected-group branch, and the combo is then locked against edits.
        Timer1.Enabled = False
        cmbGrupos.Text = lblGrupo.Text
        cmbGrupos.Enabled = False
    End Sub
End Class
