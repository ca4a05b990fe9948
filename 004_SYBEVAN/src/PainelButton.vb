' Wraps Button1 in a user control whose properties pass through to the button's image, text and
' colors and to the control's own size. Hovering reads the button's Tag as "text#id". Unless the
' id is one of the listed cloud-storage names, the handler looks up that row in the equipamentos
' table and shows its details in a tooltip. BtnFavoritos passes the tag and text to
' SalvarFavoritosCloud and, when that returns True, shows a popup and hides itself. Option Compare
' Text makes the hover handler's string comparisons case-insensitive.
Option Compare Text
Imports System.ComponentModel
Imports System.Data.OleDb
Public Class PainelButton


    Public Sub New()
        InitializeComponent()
    End Sub


    Public Delegate Sub SubmitClickedHandler()

    <Category("Action"), Description("Fires when the Submit button is clicked.")> _
    Public Event SubmitClicked As SubmitClickedHandler

    ''' <summary>
    ''' Raises the SubmitClicked event.
    ''' </summary>
    Protected Overridable Sub OnSubmitClicked()
        RaiseEvent SubmitClicked()
    End Sub

    Property Imagem() As Image
        Get
            Return Button1.Image
        End Get
        Set(ByVal Value As Image)
            Button1.Image = Value
        End Set
    End Property

    Property BotaoTexto() As String
        Get
            Return Button1.Text
        End Get
        Set(ByVal Value As String)
            Button1.Text = Value
        End Set
    End Property

    Property BotaoBackColor() As Color
        Get
            Return (Button1.BackColor)
        End Get
        Set(ByVal Value As Color)
            Button1.BackColor = Value
        End Set
    End Property

    Property BotaoForeColor() As System.Drawing.Color
        Get
            Return (Button1.ForeColor)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Button1.ForeColor = Value
        End Set
    End Property

    Property BotaoSize() As System.Drawing.Size
        Get
            Return Me.Size
        End Get
        Set(ByVal Value As System.Drawing.Size)
            Me.Size = New System.Drawing.Size(Value)
        End Set
    End Property

    Private Sub Button1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseHover

        Try

            Dim getTagID As String = Button1.Tag
            ' For Tag "Router#42", InStr returns 7, giving "Router" here and "42" below. A tag
            ' without '#' makes the length -1, which Mid rejects, and the Catch then ends the
            ' handler silently.
            Dim getTag = Mid(getTagID, 1, InStr(getTagID, "#") - 1)
            ' Passing the full length overshoots, but Mid stops at the end of the string, so
            ' everything after the first '#' is taken.
            Dim getID = Mid(getTagID, InStr(getTagID, "#") + 1, Len(getTagID))

            ' Under Option Compare Text, "Mega" or "DROPBOX" also match. These ids are not
            ' numeric, so leaving here skips both the query and the CLng conversion below.
            If getID = "appclouddrive" Or getID = "mega" Or getID = "googledrive" Or getID = "dropbox" Or getID = "amazon" Or getID = "onedrive" Then
                Exit Sub
            End If

            Using cConnection As New OleDbConnection(CONNECTION_STRING)
            Dim cSql As String = ""

            cConnection.Open()

            Dim cCommand As New OleDbCommand(cSql, cConnection)
            cSql = "SELECT * FROM equipamentos WHERE id = ?"
            Dim ExecuteCommand As New OleDbCommand(cSql, cConnection)
            ' OleDb binds parameters by position, not by name. A non-numeric id makes CLng throw,
            ' and the outer Catch then suppresses the tooltip.
            ExecuteCommand.Parameters.AddWithValue("?", CLng(getID))

            Dim cReader As OleDbDataReader
            cReader = ExecuteCommand.ExecuteReader

            Dim infobotao As String = ""
            ' If several rows match, only the last one's text is kept. If none match, infobotao
            ' stays empty and the tooltip shows only the trailing message.
            While cReader.Read
                Dim titulo As String = cReader("Titulo").ToString
                Dim endereco As String = cReader("endereco").ToString
                Dim localizacao As String = cReader("localizacao").ToString
                Dim descricao As String = cReader("Descricao").ToString

                ' Location, address and description each get their own line only when not blank,
                ' each prefixed by its label variable. For example, a row with only a title and a
                ' location yields two lines.
                infobotao = titulo & IIf(localizacao.Trim <> "", vbCrLf & _Localizacao & ": " & localizacao, "") & IIf(endereco.Trim <> "", vbCrLf & _Endereco & ": " & endereco, "") & IIf(descricao.Trim <> "", vbCrLf & _Descricao & ": " & descricao, "")
                Dim _ID As String = cReader("ID").ToString

            End While
            cReader.Close()


            cConnection.Close()

                ' The tooltip is shown even when no row was found, and it is anchored to Button1.
                ToolTip1.Show(infobotao & vbCrLf & vbCrLf & _MaisInformacoesBotao, Button1)
            End Using


        Catch ex As Exception

        End Try


    End Sub

    Private Sub BtnFavoritos_Click(sender As Object, e As EventArgs) Handles BtnFavoritos.Click
        ' The button's Tag and Text are passed with the mode "consultar". On a True result,
        ' BtnFavoritos is hidden so it cannot be pressed again.
        If SalvarFavoritosCloud(Button1.Tag, Button1.Text, "consultar") = True Then
            Popup.PopupShow(LerArquivoXML(_IdiomaPadrao, "geral", "10007"), _Sucesso, "confirmar64x64")
            BtnFavoritos.Visible = False
        End If
    End Sub
End Class
