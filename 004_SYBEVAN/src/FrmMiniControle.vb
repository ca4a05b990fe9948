''' <summary>
''' Small always-on-top player control for the main window's player: the same play, stop, previous
''' and next commands, repeat, volume and the list of songs (filled by
''' FrmTelaInicial.ControleToolStripMenuItem_Click).
''' </summary>
Public Class FrmMiniControle
    Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
    Declare Function SendMessage Lib "user32.dll" (ByVal hWnd As System.IntPtr, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    Private Sub FrmMiniControle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Image 0 is the empty icon, 1 play and 2 pause, as in FrmMp3's list.
        Dim Icones As New ImageList With {.ImageSize = New Size(20, 20), .ColorDepth = ColorDepth.Depth32Bit}
        Icones.Images.Add(New Bitmap(20, 20))
        Icones.Images.Add(My.Resources.play20x20)
        Icones.Images.Add(My.Resources.play20x20)
        ListView1.SmallImageList = Icones
        BtnLoop.BackColor = IIf(FuncoesMP3.lLoop, Color.SteelBlue, BtnPlay.BackColor)
    End Sub

    Private Sub BtnPlay_Click(sender As Object, e As EventArgs) Handles BtnPlay.Click
        FrmTelaInicial.BtnPlay.PerformClick()
        BtnPlay.Image = FrmTelaInicial.BtnPlay.Image
    End Sub

    Private Sub BtnParar_Click(sender As Object, e As EventArgs) Handles BtnParar.Click
        FrmTelaInicial.BtnParar.PerformClick()
    End Sub

    Private Sub BtnAnterior_Click(sender As Object, e As EventArgs) Handles BtnAnterior.Click
        FrmTelaInicial.BtnAnterior.PerformClick()
    End Sub

    Private Sub BtnProximo_Click(sender As Object, e As EventArgs) Handles BtnProximo.Click
        FrmTelaInicial.BtnProximo.PerformClick()
    End Sub

    ''' <summary>
    ''' Same toggle as FrmMp3.BtnLoop_Click: kept in the player INI and applied to the player.
    ''' </summary>
    Private Sub BtnLoop_Click(sender As Object, e As EventArgs) Handles BtnLoop.Click
        FuncoesMP3.lLoop = Not FuncoesMP3.lLoop
        modINI.WriteIni(FuncoesMP3.ArquivoIniMp3, "Configuração", "Repetir", CType(FuncoesMP3.lLoop, String))
        FrmTelaInicial.WMP1.settings.setMode("Loop", FuncoesMP3.lLoop)
        BtnLoop.BackColor = IIf(FuncoesMP3.lLoop, Color.SteelBlue, BtnPlay.BackColor)
    End Sub

    Private Sub BtnVolume_Scroll(sender As Object, e As EventArgs) Handles BtnVolume.Scroll
        FrmTelaInicial.WMP1.settings.volume = BtnVolume.Value
    End Sub

    ''' <summary>
    ''' Lets the main window fill and show the control again.
    ''' </summary>
    Private Sub FrmMiniControle_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        FuncoesMP3.ControleMP3 = False
        ListView1.Items.Clear()
    End Sub

    Private Sub PainelTitulo_MouseDown(sender As Object, e As MouseEventArgs) Handles PainelTitulo.MouseDown, lblTitulo.MouseDown, LblMusica.MouseDown
        If e.Button = MouseButtons.Left Then
            ReleaseCapture()
            SendMessage(Handle, &HA1, 2, 0)
        End If
    End Sub
End Class
