' A confirmation dialog whose yes button stores the show-again checkbox as the "Finalizar"
' setting, while no closes the form. On load the checkbox comes from bancodedados.Finalizar or,
' when that is false, from the "Finalizar" key in the INI file's "Geral" section.
Option Compare Text

Public Class FrmFinalizar
    Private Const WM_NCLBUTTONDOWN As Integer = &HA1
    Private Const HTBORDER As Integer = 18
    Private Const HTBOTTOM As Integer = 15
    Private Const HTBOTTOMLEFT As Integer = 16
    Private Const HTBOTTOMRIGHT As Integer = 17
    Private Const HTCAPTION As Integer = 2
    Private Const HTLEFT As Integer = 10
    Private Const HTRIGHT As Integer = 11
    Private Const HTTOP As Integer = 12
    Private Const HTTOPLEFT As Integer = 13
    Private Const HTTOPRIGHT As Integer = 14

    Declare Function ReleaseCapture Lib "user32.dll" () As Boolean

    Declare Function SendMessage Lib "user32.dll" (ByVal hWnd As System.IntPtr,
ByVal Msg As Integer,
ByVal wParam As Integer,
ByVal lParam As Integer) As Integer

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles btnSim.Click

        ' A checked box is saved as "1" and an unchecked one as "0".
        bancodedados.SalvarConfiguracoesCampos("Finalizar", IIf(chkMostrar.Checked = False, "0", "1"), 0, 1)

    End Sub

    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles btnNao.Click


        Me.Close()

    End Sub


    Private Sub FrmFinalizar_Load(sender As Object, e As EventArgs) Handles MyBase.Load


        ' Texts are translated only when the action label reads "sair", in any letter case.
        If lblAcao.Text.ToLower = "sair" Then
            TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "finalizar", Me)
        End If

        If bancodedados.Finalizar Then
            chkMostrar.Checked = True
        Else
            ' Finalizar is False on this branch, so a missing INI key yields False; CBool throws
            ' on text it cannot convert.
            chkMostrar.Checked = CBool(ReadIni(Licensas.ArquivoINI, "Geral", "Finalizar", CStr(bancodedados.Finalizar)))
        End If
    End Sub

    Private Sub Panel2_MouseDown(sender As Object, e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
        End If
    End Sub

    Private Sub FrmFinalizar_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Dim oMemory As New clsMemory
        oMemory = Nothing
        ' Only modeless instances are disposed here; modal ones are left to the caller.
        If Not Me.Modal Then Me.Dispose()
    End Sub

    Private Sub BtnSim_Paint(sender As Object, e As PaintEventArgs) Handles btnSim.Paint
        Dim formGraphics As Graphics = e.Graphics
        ' Using disposes the font and both brushes; the grey shadow is drawn first, 5 pixels down
        ' and right, so the black text covers it.
        Using fonte As New Font("Arial", 40), pincelSombra As New SolidBrush(System.Drawing.Color.Gray), pincelTexto As New SolidBrush(System.Drawing.Color.Black)
            ' Draw the shadow text to the screen.
            formGraphics.DrawString("Kovan", fonte, pincelSombra, 55.0F, 55.0F)
            ' Draw string to screen.
            formGraphics.DrawString("Kovan", fonte, pincelTexto, 50.0F, 50.0F)
        End Using
    End Sub
End Class
