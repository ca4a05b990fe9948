' Runs a dialog for creating, editing and deleting a saved database connection. Picking a database
' type stores its name in TIPO_BANCO_SELECIONADO and passes it to ValidaCamposConexao, which
' resets the fields and then shapes them for that type. The authentication choice decides whether
' the user and password can be typed. Salvar encrypts the user and password, then passes them to
' bancodedados.SalvarConexaoSQL together with the mode in LblAcao and the id in LblCodigoConexao.
' Excluir removes the record by that id, and the Closing handler sets DialogResult to OK on every
' close.
Option Compare Text
Option Explicit On
Option Strict On
Option Infer Off

Imports System.ComponentModel

Public Class FrmAutenticacaoRegistro

    ''' <summary>
    ''' Swaps the toolbar painter for the custom renderer before the form is first shown.
    ''' </summary>
    Private Sub FrmAutenticacaoRegistro_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ToolStrip1.Renderer = New OverrideControls.ToolStripOverride
    End Sub

    Private Sub Panel2_Paint(sender As Object, e As PaintEventArgs) Handles Panel2.Paint
        ControlPaint.DrawBorder(e.Graphics, Panel2.ClientRectangle, Color.Gray, ButtonBorderStyle.Dashed)
    End Sub

    ''' <summary>
    ''' Order matters here. Setting the type to index 0 raises its change event only if the index
    ''' actually changes; ValidaCamposConexao("") then disables the fields and sets authentication
    ''' to -1. The next line sets authentication to 0, which makes the user and password read-only
    ''' again. The code label is set to "0" so that CInt in save and delete can parse it.
    ''' </summary>
    Private Sub BtnNovo_Click(sender As Object, e As EventArgs) Handles BtnNovo.Click
        TxtTipoBanco.SelectedIndex = 0
        TxtAutenticacao.SelectedIndex = 0
        TxtServidor.Text = ""
        TxtPorta.Value = 0
        TxtPrevilegio.SelectedIndex = 0
        TxtBancoDados.Text = ""
        TxtUsuario.Text = ""
        TxtSenha.Text = ""
        LblAcao.Text = "novo"
        LblAcao.Tag = ""
        LblCodigoConexao.Text = CStr(0)
        LblCodigoConexao.Tag = ""
        BtnExcluir.Enabled = False
        TxtTipoBanco.Focus()
    End Sub

    ''' <summary>
    ''' Only an explicit Yes in the confirmation box reaches SalvarConexaoSQL. A False return shows
    ''' an error popup, and a thrown exception shows a message box; neither one sets Salvo.
    ''' </summary>
    Private Sub BntSalvar_Click(sender As Object, e As EventArgs) Handles BntSalvar.Click
        Dim Salvo As Boolean = False
        Try
            Dim CodigoTipoBanco As Integer = TxtTipoBanco.SelectedIndex
            Dim TipoBanco As String = TxtTipoBanco.Text.Trim
            Dim CodigoAutenticacao As Integer = TxtAutenticacao.SelectedIndex
            Dim Servidor As String = TxtServidor.Text.Trim
            Dim Banco As String = TxtBancoDados.Text.Trim
            ' The user and password are encrypted before the empty-field check, so empty text is
            ' encrypted as well. Both stay empty unless authentication index 2 was chosen.
            Dim Usuario As String = bancodedados.Encriptacao.EncryptData(TxtUsuario.Text)
            Dim Senha As String = bancodedados.Encriptacao.EncryptData(TxtSenha.Text)
            ' CInt rounds the Decimal from the numeric box. When the port is hidden, it still
            ' sends whatever value the box holds.
            Dim Porta As Integer = CInt(TxtPorta.Value)
            Dim Previlegio As Integer = TxtPrevilegio.SelectedIndex
            ' This text must parse as an integer. If it doesn't, the CInt call in the save throws,
            ' and the Catch block reports it.
            Dim CodigoConexao As String = LblCodigoConexao.Text

            ' Authentication index 0 is the blank first item, rejected only while the box is
            ' enabled. Index -1, left by ValidaCamposConexao for the empty type, is not caught here.
            If TipoBanco = "" OrElse (CodigoAutenticacao = 0 AndAlso TxtAutenticacao.Enabled) OrElse Servidor = "" Then
                MsgBox("Digite ao menos o tipo de autenticação, tipo de banco e o servidor para poder salvar!", MsgBoxStyle.Critical, "Atenção")
                Exit Sub
            End If

            Dim FTipoBanco As String = TxtTipoBanco.Text
            Dim FServidor As String = TxtServidor.Text.Trim

            Dim resultado As MsgBoxResult = MsgBox("Tem certeza que os dados informados estão corretos?", vbYesNo Or vbQuestion, "Atenção")
            If resultado = MsgBoxResult.Yes Then
                If bancodedados.SalvarConexaoSQL(TipoBanco, Servidor, CodigoAutenticacao, Usuario, Senha, Banco,
                                             LblAcao.Text, CInt(CodigoConexao), Porta, Previlegio) = True Then
                    Popup.PopupShow("Salvar", "Sucesso!", "confirmar64x64")
                    Salvo = True
                    System.Threading.Thread.Sleep(10)
                Else
                    Popup.PopupShow("Salvar", "Erro para salvar", "erro64x64")
                    System.Threading.Thread.Sleep(10)
                End If
            End If

        Catch ex As Exception
            MsgBox("Erro para salvar: " & ex.Message, MsgBoxStyle.Critical, "Atenção")
        Finally

            ' This Finally runs on every exit path, but in "novo" mode the dialog closes with OK
            ' only after a successful save; a failed field check, a "No" answer or an error
            ' keep it open.
            If Salvo AndAlso LblAcao.Text.ToLower = "novo" Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                System.Threading.Thread.Sleep(10)
            End If

        End Try
    End Sub

    Private Sub TxtAutenticacao_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TxtAutenticacao.SelectedIndexChanged

        ' Index 2 is the only choice that unlocks user and password. Every other index, including
        ' the -1 set by ValidaCamposConexao, locks and clears them. For example, Oracle preselects
        ' 1, so credentials stay locked until the user picks 2.
        Select Case TxtAutenticacao.SelectedIndex
            Case 2

                TxtUsuario.ReadOnly = False
                TxtSenha.ReadOnly = False

            Case Else

                TxtUsuario.ReadOnly = True
                TxtSenha.ReadOnly = True
                TxtUsuario.Text = ""
                TxtSenha.Text = ""

        End Select

    End Sub

    Private Sub BtnConectar_Click(sender As Object, e As EventArgs)

        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    'EXCLUI A CONEXAO SQL
    Private Sub BtnExcluir_Click(sender As Object, e As EventArgs) Handles BtnExcluir.Click
        Try

            Dim resultado As MsgBoxResult = MsgBox("Tem certeza que deseja excluir esta conexão?", vbYesNo Or vbQuestion, "Atenção")

            If resultado = MsgBoxResult.Yes Then
                ' If the delete fails, the dialog stays open with no message.
                If bancodedados.ExcluirConexaoSQL(CInt(LblCodigoConexao.Text)) = True Then

                    System.Threading.Thread.Sleep(10)

                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()
                End If
            End If

        Catch ex As Exception
            MsgBox("Erro para excluir: " & ex.Message, MsgBoxStyle.Critical, "Atenção")

        Finally

        End Try
    End Sub

    Private Sub TxtTipoBanco_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TxtTipoBanco.SelectedIndexChanged
        ' Index 0 maps to the empty type. An index outside 0 to 6, such as -1, leaves the previous
        ' name in place, and that old name is then validated again.
        Select Case TxtTipoBanco.SelectedIndex
            Case 0
                TIPO_BANCO_SELECIONADO = ""
            Case 1
                TIPO_BANCO_SELECIONADO = "MS SQL SERVER"

            Case 2
                TIPO_BANCO_SELECIONADO = "MS ACCESS"

            Case 3
                TIPO_BANCO_SELECIONADO = "SQLITE"

            Case 4
                TIPO_BANCO_SELECIONADO = "MYSQL"

            Case 5
                TIPO_BANCO_SELECIONADO = "ORACLE"

            Case 6
                TIPO_BANCO_SELECIONADO = "POSTGRES"
        End Select

        ' This runs on every type change. Because ValidaCamposConexao clears TxtServidor,
        ' switching types discards the typed server or file.
        ValidaCamposConexao(TIPO_BANCO_SELECIONADO)
    End Sub

    ''' <summary>
    ''' The fields are first reset to a baseline: all enabled, server cleared, port and privilege
    ''' hidden, widths 604. After that, only what differs for the chosen type is applied. Under
    ''' Option Compare Text, the Select matches the names without regard to case.
    ''' </summary>
    Private Sub ValidaCamposConexao(ByVal Tipo As String)
        Try
            TxtServidor.Enabled = True
            TxtServidor.Text = ""
            TxtAutenticacao.Enabled = True
            TxtAutenticacao.Width = 604
            TxtUsuario.Enabled = True
            TxtSenha.Enabled = True
            LblServidor.Text = "Servidor"
            LblServidor.Visible = True

            ' Setting -1 raises the authentication change event, which clears user and password
            ' before each type picks its own index.
            TxtAutenticacao.SelectedIndex = -1

            LblPorta.Visible = False
            TxtPorta.Visible = False
            TxtServidor.Width = 604

            TxtPrevilegio.Visible = False
            LblOraclePrevilegio.Visible = TxtPrevilegio.Visible

            Select Case Tipo
                ' With no type chosen, everything is disabled. Authentication stays at -1, and the
                ' save check only tests index 0 while the box is enabled.
                Case ""
                    TxtServidor.Enabled = False
                    TxtAutenticacao.Enabled = False
                    TxtUsuario.Enabled = False
                    TxtSenha.Enabled = False
                    LblPorta.Visible = False

                Case "MS SQL SERVER"
                    LblPorta.Visible = False
                    TxtPorta.Visible = False
                    TxtServidor.Width = 604
                    TxtAutenticacao.SelectedIndex = 0
                    TxtAutenticacao.Enabled = True
                    TxtServidor.Focus()

                ' File-based types relabel the server field as "Arquivo" and disable the user
                ' field, but the password field stays enabled.
                Case "MS ACCESS"
                    TxtAutenticacao.SelectedIndex = 0
                    TxtAutenticacao.Enabled = False
                    LblServidor.Text = "Arquivo"
                    TxtUsuario.Enabled = False
                    TxtServidor.Focus()

                Case "SQLITE"
                    TxtAutenticacao.SelectedIndex = 0
                    TxtAutenticacao.Enabled = False
                    LblServidor.Text = "Arquivo"
                    TxtUsuario.Enabled = False

                Case "MYSQL"
                    ' Types that use a port narrow the server field from 604 to 376 so the port
                    ' box fits beside it.
                    LblPorta.Visible = True
                    TxtPorta.Visible = True
                    TxtServidor.Width = 376
                    TxtAutenticacao.SelectedIndex = 0
                    TxtAutenticacao.Enabled = False
                    TxtServidor.Focus()

                ' Oracle is the only type that shows the privilege selector and preselects
                ' authentication 1. A popup says the option is not yet available, but the fields
                ' are still set up.
                Case "ORACLE"
                    LblPorta.Visible = True
                    LblOraclePrevilegio.Visible = True
                    TxtPorta.Visible = True
                    TxtPrevilegio.Visible = True
                    TxtServidor.Width = 376
                    TxtAutenticacao.SelectedIndex = 1
                    TxtAutenticacao.Enabled = True
                    TxtPrevilegio.SelectedIndex = 0
                    TxtServidor.Focus()
                    Popup.PopupShow("Oracle", "Esta opção ainda não encontra-se disponível!", "erro64x64")

                Case "POSTGRES"
                    LblPorta.Visible = True
                    TxtPorta.Visible = True
                    TxtServidor.Width = 376
                    TxtAutenticacao.SelectedIndex = 0
                    TxtAutenticacao.Enabled = False
                    TxtServidor.Focus()

            End Select

        Catch ex As Exception

        End Try
    End Sub

    Private Sub FrmAutenticacaoRegistro_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Randomizar As New Random

End Class
