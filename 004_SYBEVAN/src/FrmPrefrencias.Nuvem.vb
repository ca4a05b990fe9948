' Shows storage figures for cloud accounts on the preferences form: Google account details and
' Mega quotas come from values already saved in My.Settings, while SYBEVAN quotas are fetched on
' request. Changing to the second tab calls VerificaCloudSettings, which shows the SYBEVAN figures
' last saved by GetSybevanInformacao, so the button must succeed once before that tab shows
' anything fetched. Each label joins a translated caption to a value. Option Compare Text makes
' the file's string comparisons case-insensitive.
Option Compare Text

Imports System.Net.Mail
Imports SYBEVAN.FuncoesGlobais
Imports SYBEVAN.SegurancaDB
Imports CG.Web.MegaApiClient
Imports System.Security.Cryptography

Partial Public Class FrmPrefrencias
    Inherits System.Windows.Forms.Form

#Region "Google Drive"

    ''' <summary>
    ''' Reads everything from saved settings. Only the profile photo is fetched, from its stored
    ''' URL, and the four byte counts are made readable by FormataSize.
    ''' </summary>
    Private Sub BuscaDadosGoogle()
        LblGoogleDisplayName.Text = My.Settings.gNome
        LblGoogleEmail.Text = My.Settings.gEmail
        Dim TotalBytes = My.Settings.gEspacoTotal
        Dim UsadoBytes = My.Settings.gEspacoUsado
        Dim DisponivelBytes = My.Settings.gEspacoDisponivel
        Dim LixeiraBytes = My.Settings.gEspacoLixeira

        LblGoogleTotal.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10012") & ": " & FuncoesGoogle.FormataSize(TotalBytes)
        LblGoogleUsado.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10013") & ": " & FuncoesGoogle.FormataSize(UsadoBytes)
        LblGoogleDisponivel.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10014") & ": " & FuncoesGoogle.FormataSize(DisponivelBytes)
        LblGoogleLixeira.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10031") & ": " & FuncoesGoogle.FormataSize(LixeiraBytes)

        Dim img As Image = FuncoesGoogle.GetImageFromURL(My.Settings.gFoto)
        ' If no image comes back, the picture box keeps whatever it showed before.
        If Not IsNothing(img) Then
            With Foto
                .Image = img
                .SizeMode = PictureBoxSizeMode.Zoom
            End With
            ' The frame is drawn on the image already assigned, replacing it, so Zoom sizing still
            ' applies to the framed result.
            Foto.Image = RoundFrame(Foto.Image, Color.White, 2)
        End If
        ' The Tag stores the translation key, and the button text is then looked up from that same
        ' Tag, so the two stay in step.
        BtnGoogleAtivar.Tag = "10061"
        GroupBoxGoogleDrive.Enabled = True
        BtnGoogleAtivar.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "preferencias", CStr(BtnGoogleAtivar.Tag))
    End Sub


#End Region

    Private Sub BtnSybevanInfo_Click(sender As Object, e As EventArgs) Handles BtnSybevanInfo.Click
        ' The Boolean result is ignored here, because failures are already reported inside the
        ' function.
        Call GetSybevanInformacao()
    End Sub

    ''' <summary>
    ''' Returns True only when the quota call, the label updates and the settings save all finish
    ''' without an exception.
    ''' </summary>
    Private Function GetSybevanInformacao() As Boolean
        Dim pStatus = False
        Try
            ' This stops when either user or password is blank. Exit Function returns False
            ' here, and the Finally block still resets the cursor.
            If (TxtCloudSYBEVANUsuario.Text.Trim = "") Or TxtCloudSYBEVANSenha.Text.Trim = "" Then
                MsgBox(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10011"), MsgBoxStyle.Critical, TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"))
                Exit Function
            End If

            Me.Cursor = Cursors.WaitCursor
            Me.UseWaitCursor = True

            Dim Nuvem As New SybevanCloud
            ' Quota returns strings in a fixed order: 0 status, 1 total, 2 used, 3 available. They
            ' are shown and stored as returned, without FormataSize.
            Dim resultadoQuota() As String = Nuvem.Quota(TxtCloudSYBEVANChave.Text.Trim, TxtCloudSYBEVANUsuario.Text.Trim, TxtCloudSYBEVANSenha.Text.Trim)
            ' If Quota returns fewer than four entries, indexing throws, and the Catch block
            ' handles it like any other failure.
            Dim TotalGrc As String = resultadoQuota(1)
            Dim UsadoGrc As String = resultadoQuota(2)
            ' Only the available figure has line breaks removed and is trimmed; total and used are
            ' kept exactly as received.
            Dim DisponivelGrc As String = resultadoQuota(3).Replace(vbCrLf, "").Trim

            LblSybevanTotal.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10012") & ": " & TotalGrc
            LblSybevanUsado.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10013") & ": " & UsadoGrc
            LblSybevanDisponivel.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10014") & ": " & DisponivelGrc

            ' The user name typed in the form is what gets saved as the SYBEVAN e-mail.
            My.Settings.grcEmail = TxtCloudSYBEVANUsuario.Text.Trim
            My.Settings.grcEspacoTotal = TotalGrc
            My.Settings.grcEspacoUsado = UsadoGrc
            My.Settings.grcEspacoDisponivel = DisponivelGrc

            ' Saving here is what lets VerificaCloudSettings show these figures on later visits to
            ' the tab.
            My.Settings.Save()
            pStatus = True
        Catch ex As Exception
            ' On failure, the Save call is skipped, so the figures from the last successful fetch
            ' remain.
            ErrorLogs.Logerrors(ex)
            pStatus = False
            Popup.PopupShow(TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10007"), Idiomas._OcorreuErro & vbNewLine & ex.Message, "erro64x64")
        Finally
            Me.Cursor = Cursors.Default
            Me.UseWaitCursor = False
        End Try
        Return pStatus
    End Function


    Private Sub MetroTabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MetroTabControl1.SelectedIndexChanged
        ' Only tab index 1 triggers a refresh, and it shows only the saved SYBEVAN values without
        ' contacting the service.
        If MetroTabControl1.SelectedIndex = 1 Then
            Call VerificaCloudSettings("gcrdrive")
        End If
    End Sub

    Private Sub VerificaCloudSettings(Nome As String)
        ' The lowered name matches the lower-case case labels, though Option Compare Text already
        ' makes the match case-insensitive.
        Select Case Nome.ToLower
            Case "gcrdrive"
                LblSybevanTotal.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10012") & ": " & My.Settings.grcEspacoTotal
                LblSybevanUsado.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10013") & ": " & My.Settings.grcEspacoUsado
                LblSybevanDisponivel.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10014") & ": " & My.Settings.grcEspacoDisponivel
            Case "googledrive"
                ' Google details are loaded only when AtivarGoogle returns True; otherwise the
                ' labels keep their current text.
                If FuncoesGoogle.AtivarGoogle Then
                    Call BuscaDadosGoogle()
                End If
            Case "megadrive"
                ' Mega settings are byte counts and are formatted here, unlike the SYBEVAN
                ' figures, which are stored as text.
                LblTotalQuota.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10012") & ": " & FuncoesGoogle.FormataSize(My.Settings.megaEspacoTotal)
                LblUsedQuota.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10013") & ": " & FuncoesGoogle.FormataSize(My.Settings.megaEspacoUsado)
                LblAvailableQuota.Text = TraduzirXML.LerArquivoXML(Idiomas._IdiomaPadrao, "geral", "10014") & ": " & FuncoesGoogle.FormataSize(My.Settings.megaEspacoDisponivel)
            ' These three names are accepted but change nothing on the form.
            Case "amazondrive"

            Case "dropbox"

            Case "onedrive"

        End Select

    End Sub

End Class
