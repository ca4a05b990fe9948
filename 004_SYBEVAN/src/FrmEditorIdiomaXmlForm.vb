Imports System.Xml

''' <summary>
''' Edits the texts of one group of a language file. Timer1 (enabled by the caller after setting
''' LblOrigem, lblArquivo and Posicao) loads the group: a row for the group, then one row per
''' control and one blank row per closing tag, in the same order as FrmEditorIdiomaXml's grid, so
''' the caller can copy row i back into its row Posicao + i. The rows come from the file, their
''' texts from the owner's grid, so edits not yet saved there are kept.
''' </summary>
Public Class FrmEditorIdiomaXmlForm
    Public Posicao As Integer
    Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
    Declare Function SendMessage Lib "user32.dll" (ByVal hWnd As System.IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Private Sub FrmEditorIdiomaXmlForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        themes.ThemeBotoes(btnOk, False)
        themes.ThemeBotoes(btnCancelar, False)
        lblTitulo.Text = Me.Text
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        CarregarGrupo(lblArquivo.Text.Trim, LblOrigem.Text.Trim)
        Dim Grade As DataGridView = CType(Owner, FrmEditorIdiomaXml).DataGridView1
        For Each Linha As DataGridViewRow In DataGridView1.Rows
            Linha.Cells(1).Value = Grade.Rows(Posicao + Linha.Index).Cells(1).Value
        Next
    End Sub

    Private Sub CarregarGrupo(ByVal ArquivoXML As String, ByVal Grupo As String)
        Try
            DataGridView1.Rows.Clear()
            Dim TraducaoXML As XmlTextReader = New XmlTextReader(ArquivoXML)
            TraducaoXML.XmlResolver = Nothing
            Dim Nivel As Integer = -1
            Do While TraducaoXML.Read()
                If Nivel < 0 Then
                    If TraducaoXML.NodeType = XmlNodeType.Element AndAlso TraducaoXML.Name.ToLower = Grupo.ToLower Then
                        Nivel = TraducaoXML.Depth
                        DataGridView1.Rows.Add(New String() {Funcoes.Capitalizar(TraducaoXML.Name), ""})
                        DataGridView1.Rows(DataGridView1.Rows.Count - 1).ReadOnly = True
                        If TraducaoXML.IsEmptyElement Then Exit Do
                    End If
                    Continue Do
                End If
                Select Case TraducaoXML.NodeType
                    Case XmlNodeType.Element
                        If TraducaoXML.Name.ToLower = "control" Then
                            DataGridView1.Rows.Add(New String() {Funcoes.Capitalizar(TraducaoXML.GetAttribute("name")), TraducaoXML.GetAttribute("text")})
                        Else
                            DataGridView1.Rows.Add(New String() {Funcoes.Capitalizar(TraducaoXML.Name), ""})
                        End If
                    Case XmlNodeType.EndElement
                        If TraducaoXML.Depth = Nivel Then Exit Do
                        DataGridView1.Rows.Add(New String() {""})
                        DataGridView1.Rows(DataGridView1.Rows.Count - 1).ReadOnly = True
                End Select
            Loop
            TraducaoXML.Close()
        Catch ex As Exception
            ErrorLogs.Logerrors(ex)
            Funcoes.TelaMensagem(Me, Idiomas._OcorreuErro, ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133, "finalizar")
        End Try
    End Sub

    Private Sub PainelTitulo_MouseDown(sender As Object, e As MouseEventArgs) Handles PainelTitulo.MouseDown, lblTitulo.MouseDown
        If e.Button = MouseButtons.Left Then
            ReleaseCapture()
            SendMessage(Handle, &HA1, 2, 0)
        End If
    End Sub
End Class
