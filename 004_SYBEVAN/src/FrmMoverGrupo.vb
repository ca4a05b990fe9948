' Moves one or more equipment rows to another group. Load fills the item list from the ids in
' LblCodigos and fills both group combos with every group except the one in lblGrupo, skipping
' clouddriveapp groups. When LblCodigos is empty, Timer1 fills in the single item given by
' lblCodigo, sets the origin group and drops that group from the destination list. The selection
' handlers enable confirmation and copy the destination id to lblGrupoDestino, which
' BtnConfirmar_Click writes to the grupo column before refreshing both groups in the main tree.
' Option Compare Text makes the string comparisons here case-insensitive.
Option Compare Text

Imports System.Data.OleDb

Public Class FrmMoverGrupo
    ''' <summary>
    ''' Cursor position inside Panel2 when a button is pressed, used as the drag anchor for moving
    ''' the form.
    ''' </summary>
    Private storedx As Integer
    Private storedy As Integer
    Private Sub Panel2_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel2.MouseDown
        storedx = e.X
        storedy = e.Y
    End Sub

    Private Sub Panel2_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel2.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Panel2 moves with the form, so e.X stays relative to the anchor: pressed at X=10 and
            ' now at X=25, the form shifts 15 pixels right.
            Me.Left = (e.X - storedx) + Me.Left
            Me.Top = (e.Y - storedy) + Me.Top
        End If
    End Sub

    Private Sub FrmMoverGrupo_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TraduzirXML.TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "movegrupo", Me)
        Dim conn As OleDbConnection = New OleDbConnection(bancodedados.CONNECTION_STRING)
        Dim sql As String = ""
        Try
            cmbOrigem.Items.Clear()
            cmbDestino.Items.Clear()
            conn.Open()
            ' LblCodigos holds a comma-separated id list placed straight into the IN clause; when
            ' it is empty the form works on a single item, which Timer1 loads.
            If LblCodigos.Text <> "" Then
                sql = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND id IN (" & LblCodigos.Text & ")"
                Dim cmd As OleDbCommand = New OleDbCommand(sql, conn)
                Dim objReader As OleDbDataReader = cmd.ExecuteReader()
                Dim n As Integer = 0
                ListaItens.Items.Clear()
                While objReader.Read()
                    ListaItens.Items.Add(objReader("titulo").ToString())
                End While
                objReader.Close()
            End If

            sql = "SELECT * FROM grupos WHERE D_E_L_E_T_='N' AND id <> ? order by titulo"
            Dim cmd_grupo As OleDbCommand = New OleDbCommand(sql, conn)
            ' CInt throws if lblGrupo is not numeric; the Catch below logs it and shows a popup,
            ' leaving the combos only partly filled.
            cmd_grupo.Parameters.AddWithValue("?", CInt(lblGrupo.Text))
            Dim objReader_grupo As OleDbDataReader = cmd_grupo.ExecuteReader()
            ' The blank first entry lets the destination start unselected, and confirmation stays
            ' disabled while cmbDestino.Text is empty.
            cmbDestino.Items.Add(New ComboTagLista("", "", Nothing))
            While objReader_grupo.Read()
                Dim idGrupo As String = objReader_grupo("id").ToString
                Dim titulo As String = objReader_grupo("titulo").ToString
                Dim tipo As String = objReader_grupo("tipo").ToString
                ' A null grupoprincipal becomes 0 and marks a top-level group, shown by its bare
                ' title; any other value adds the parent's name from NomeGrupo.
                Dim idGrupoPrincipal As Integer = IIf(IsDBNull(objReader_grupo("grupoprincipal")), 0, objReader_grupo("grupoprincipal"))
                If tipo.ToLower <> "clouddriveapp" Then
                    ' Origin entries use bare titles, so their text can match the NomeGrupo result
                    ' that Timer1 puts in cmbOrigem.
                    cmbOrigem.Items.Add(New ComboTagLista(titulo, idGrupo, Nothing))
                    If idGrupoPrincipal = 0 Then
                        cmbDestino.Items.Add(New ComboTagLista(titulo, idGrupo, Nothing))
                    Else
                        cmbDestino.Items.Add(New ComboTagLista(titulo & " (Grupo: " & NomeGrupo(idGrupoPrincipal) & ")", idGrupo, Nothing))
                    End If
                End If
            End While

            objReader_grupo.Close()
            conn.Close()
        Catch ex As Exception
            Logerrors(ex)
            PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
        End Try
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim conn As OleDbConnection = New OleDbConnection(bancodedados.CONNECTION_STRING)
        Dim sql As String = ""
        ' The timer is disabled first so this work runs only once per enable.
        Timer1.Enabled = False
        If LblCodigos.Text = "" Then
            Try
                conn.Open()
                sql = "SELECT * FROM equipamentos WHERE D_E_L_E_T_='N' AND id = ?"
                Dim cmd As OleDbCommand = New OleDbCommand(sql, conn)
                cmd.Parameters.AddWithValue("?", CInt(lblCodigo.Text))
                Dim objReader As OleDbDataReader = cmd.ExecuteReader()
                Dim n As Integer = 0
                ListaItens.Items.Clear()
                While objReader.Read()
                    ListaItens.Items.Add(objReader("titulo").ToString())
                    ' If several rows matched, the last row's group would end up in lblGrupo and
                    ' cmbOrigem.
                    lblGrupo.Text = objReader("grupo").ToString()
                    cmbOrigem.Text = NomeGrupo(lblGrupo.Text)
                End While
                objReader.Close()
                conn.Close()
                ' Removes only the first destination entry whose text equals the origin name; an
                ' entry carrying a " (Grupo: ...)" suffix never matches, so that group stays
                ' listed.
                For i As Integer = 0 To cmbDestino.Items.Count - 1
                    If cmbDestino.Items(i).ToString = cmbOrigem.Text Then
                        cmbDestino.Items.Remove(cmbDestino.Items(i))
                        Exit For
                    End If
                Next
                cmbDestino.Focus()
            Catch ex As Exception
                Logerrors(ex)
                PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
            End Try
        End If
    End Sub

    Private Sub CmbOrigem_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbOrigem.SelectedIndexChanged
        ' The VB And operator evaluates both sides; both combos need text before confirming.
        If cmbOrigem.Text <> "" And cmbDestino.Text <> "" Then
            btnConfirmar.Enabled = True
        Else
            btnConfirmar.Enabled = False
        End If
    End Sub

    Private Sub CmbDestino_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDestino.SelectedIndexChanged
        If cmbOrigem.Text <> "" And cmbDestino.Text <> "" Then
            ' ItemData carries the group id as a string, kept in lblGrupoDestino for the tree
            ' refresh after saving.
            Dim itemt As ComboTagLista = cmbDestino.Items(cmbDestino.SelectedIndex)
            btnConfirmar.Enabled = True
            lblGrupoDestino.Text = itemt.ItemData
        Else
            btnConfirmar.Enabled = False
        End If
    End Sub

    Private Sub BtnConfirmar_Click(sender As Object, e As EventArgs) Handles btnConfirmar.Click
        Dim TelaOk As Windows.Forms.DialogResult = TelaMensagem(Me, Idiomas._Salvar, Idiomas._DesejaSalvar, True, True, "", My.Resources.ajuda64x64, 314, 133, "finalizar")
        If TelaOk = Windows.Forms.DialogResult.OK Then
            Try
                Dim itemt As ComboTagLista = cmbDestino.Items(cmbDestino.SelectedIndex)

                Dim conn As OleDbConnection = New OleDbConnection(bancodedados.CONNECTION_STRING)
                Dim sql As String = ""
                If LblCodigos.Text = "" Then
                    sql = "UPDATE equipamentos SET grupo = ? WHERE D_E_L_E_T_='N' AND id = ?"
                Else
                    ' In multi-item mode the id list is concatenated in, so the only parameter is
                    ' the new group id.
                    sql = "UPDATE equipamentos SET grupo = ? WHERE D_E_L_E_T_='N' AND id in ( " & LblCodigos.Text & ")"
                End If
                Dim cmd As OleDbCommand = New OleDbCommand(sql, conn)
                ' OleDb binds parameters by position, so the group id must be added before the
                ' item id to match the order of the placeholders.
                cmd.Parameters.AddWithValue("?", CInt(itemt.ItemData))
                If LblCodigos.Text = "" Then
                    cmd.Parameters.AddWithValue("?", CInt(lblCodigo.Text))
                End If
                conn.Open()
                cmd.ExecuteNonQuery()
                TelaMensagem(Me, Idiomas._Sucesso, Idiomas._Sucesso, False, True, "Ok", My.Resources.confirmar64x64, 314, 133, "finalizar")
                ' Refreshes the tree for the source group, keyed "CONEXOES#" plus its id, and then
                ' for the destination group.
                ListarGrupos(FrmTelaInicial.TreeView1, FrmTelaInicial.ControleTab, "alterar", "CONEXOES#" & lblGrupo.Text, True, 0, 1)
                ListarGrupos(FrmTelaInicial.TreeView1, FrmTelaInicial.ControleTab, "alterar", "CONEXOES#" & lblGrupoDestino.Text, True, 0, 1)
                ' Setting DialogResult to OK tells the form's opener that the move succeeded.
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Catch ex As Exception
                Logerrors(ex)
                PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbCrLf & ex.Message, "erro64x64")
            End Try
        End If
    End Sub

    Private Sub FrmMoverGrupo_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Every key press on the form goes to Enter_Para_Tab.
        Enter_Para_Tab(e)
    End Sub
End Class
