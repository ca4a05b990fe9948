' Handles a registration form where the user picks commercial or free use, enters a name, email
' and key, and gets the key checked online before confirming. Validar checks the fields and key
' length, then calls CheckSerial to validate the key online. Permissao then runs a second online
' check, but only for commercial use. Each text box losing focus reruns Validar to enable or
' disable both confirm buttons. Option Compare Text makes every "=" string comparison here
' case-insensitive, including the "C" usage code and the empty-field checks.
Option Compare Text

Imports SYBEVAN.modINI

Public Class FrmRegistrar

    ''' <summary>
    ''' Mouse position inside Panel2 at the moment of the press, kept between MouseDown and
    ''' MouseMove so the drag can move the form by the pointer's change in position.
    ''' </summary>
    Private storedx As Integer
    Private storedy As Integer

    Private Sub Panel2_MouseDown(sender As Object, e As MouseEventArgs) Handles Panel2.MouseDown
        storedx = e.X
        storedy = e.Y
    End Sub

    Private Sub Panel2_MouseMove(sender As Object, e As MouseEventArgs) Handles Panel2.MouseMove
        If e.Button = MouseButtons.Left Then
            ' The form moves by the pointer's offset from the press point. For example, pressing
            ' at X=10 and moving to X=25 adds 15 to Left.
            Me.Left = e.X - storedx + Me.Left
            Me.Top = e.Y - storedy + Me.Top
        End If
    End Sub

    Private Sub FrmRegistrar_Load(sender As Object, e As EventArgs) Handles Me.Load

        TraduzirXML.TraduzirTextosFormulario(Idiomas._IdiomaPadrao, "registrar", Me)
    End Sub

    Private Sub FrmRegistrar_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Enter_Para_Tab is given every key press on the form.
        Enter_Para_Tab(e)
    End Sub

    Private Function Permissao() As Boolean
        Dim lvalido As Boolean = False
        Dim ChkSerial As New CheckSerial
        Dim valido As Boolean = False
        ' Any state other than the commercial button being checked counts as "G", including
        ' neither button being checked. BtnConfirme_Click catches that case before calling this.
        Dim tpuso As String = IIf(rbUsoComercial.Checked = True, "C", "G")
        UseWaitCursor = True
        Cursor = Cursors.WaitCursor

        ' Only commercial use asks CheckSerial for permission. For free use the method returns
        ' True without any check.
        If tpuso = "C" Then
            'Permissao de uso comercial

            valido = ChkSerial.PermissaoSerialKeyComercial(txtChave.Text.Trim(), txtEmail.Text.ToLower().Trim(), lblAvisoLicenca)

            If valido = True Then
                lblAvisoLicenca.Visible = True
                lblAvisoLicenca.Text = "Permissão de uso Ok!"
                lblAvisoLicenca.ForeColor = Color.DarkGreen
                PicValidacao.Image = My.Resources.confirmar24x24

                UseWaitCursor = False
                Cursor = Cursors.Default

                lvalido = True
            Else
                lblAvisoLicenca.Visible = True
                ' The failure text points the user to a release page built from LinkSite and
                ' CodigoPrograma.
                lblAvisoLicenca.Text = "Já existe outra licença ativa, entre em contato conosco! Acesse " & LinkSite & "/softwares/liberacaoinstalacao.php?idprograma=" & CodigoPrograma
                lblAvisoLicenca.ForeColor = Color.Red
                PicValidacao.Image = My.Resources.erro

                UseWaitCursor = False
                Cursor = Cursors.Default

                lvalido = False
            End If

        Else
            ''Permissao de uso não comercial
            lvalido = True

            UseWaitCursor = False
            Cursor = Cursors.Default

        End If

        Return lvalido
    End Function

    ''' <summary>
    ''' Returns False at the first empty field and focuses it. Otherwise it checks the key's length
    ''' for the chosen usage type and validates it online. Each path that ends here first resets the
    ''' wait cursor.
    ''' </summary>
    Private Function Validar() As Boolean
        Dim ChkSerial As New CheckSerial
        Dim tpuso As String = IIf(rbUsoComercial.Checked = True, "C", "G")
        Dim valido As Boolean = False

        UseWaitCursor = True
        Cursor = Cursors.WaitCursor

        'verificar campos nome e email
        If txtNome.Text.ToUpper.Trim = "" Then
            picNome.Image = My.Resources.erro
            txtNome.Focus()

            UseWaitCursor = False
            Cursor = Cursors.Default

            Return False
        Else
            picNome.Image = My.Resources.confirmar24x24

            If txtEmail.Text.ToUpper.Trim = "" Then
                picEmail.Image = My.Resources.erro
                txtEmail.Focus()

                UseWaitCursor = False
                Cursor = Cursors.Default

                Return False
            Else
                picEmail.Image = My.Resources.confirmar24x24

                'verificar plano da chave 
                Dim mascara99B As String = "99XX-XX99-XX99-99XX-99XX-XXXX-99XX-X99X"
                Dim mascara99N As String = "XX99-XX99-99XX-99XX-XXXX-99XX"

                ' Length is taken from the untrimmed text. Surrounding spaces therefore count
                ' against the exact lengths required below.
                Dim chkc As Integer = txtChave.Text.Length
                Dim chkng As Integer = txtChave.Text.Length

                If tpuso = "C" Then
                    'Validacao uso comercial
                    If chkc < 39 Or chkc > 39 Then
                        'Quantidade de caracteres configuração manual não permitido
                        UseWaitCursor = False
                        Cursor = Cursors.Default

                        valido = False
                    Else

                        lblAvisoLicenca.Visible = True
                        lblAvisoLicenca.Text = "Validando serial online..."
                        lblAvisoLicenca.ForeColor = Color.DarkBlue

                        valido = ChkSerial.ValidarSerialKeyComercial(txtChave.Text.Trim(), txtEmail.Text.ToLower().Trim(), lblAvisoLicenca)
                    End If
                Else
                    ' A free-use key must be exactly 29 characters, which is six groups of four
                    ' plus five dashes.
                    If chkng < 29 Or chkng > 29 Then
                        'Quantidade de caracteres configuração manual não permitido
                        UseWaitCursor = False
                        Cursor = Cursors.Default

                        valido = False
                    Else

                        lblAvisoLicenca.Visible = True
                        lblAvisoLicenca.Text = "Validando serial online..."
                        lblAvisoLicenca.ForeColor = Color.DarkBlue

                        'Validacao uso não comercial
                        valido = ChkSerial.ValidarSerialKeyNaoComercial(txtChave.Text, txtEmail.Text.ToLower().Trim(), lblAvisoLicenca)
                    End If
                End If


                If valido = True Then
                    lblAvisoLicenca.Visible = True
                    lblAvisoLicenca.Text = "Chave autorizada para uso!"
                    lblAvisoLicenca.ForeColor = Color.DarkGreen
                    PicValidacao.Image = My.Resources.confirmar24x24

                    UseWaitCursor = False
                    Cursor = Cursors.Default

                    Return True
                Else
                    lblAvisoLicenca.Visible = True
                    lblAvisoLicenca.Text = "Chave não autorizada ou inválida para uso!"
                    lblAvisoLicenca.ForeColor = Color.DarkRed
                    PicValidacao.Image = My.Resources.erro

                    UseWaitCursor = False
                    Cursor = Cursors.Default

                    Return False
                End If
            End If
        End If
    End Function

    Private Sub TxtChave_LostFocus(sender As Object, e As EventArgs) Handles txtChave.LostFocus
        ' Every focus loss reruns the full validation, including the online call once the key
        ' length is right. btnConfirme always mirrors btnConfirmar.
        If Validar() = True Then
            btnConfirmar.Enabled = True
            btnConfirme.Enabled = btnConfirmar.Enabled
        Else
            btnConfirmar.Enabled = False
            btnConfirme.Enabled = btnConfirmar.Enabled
        End If
    End Sub

    Private Sub TxtEmail_LostFocus(sender As Object, e As EventArgs) Handles txtEmail.LostFocus
        If Validar() = True Then
            btnConfirmar.Enabled = True
            btnConfirme.Enabled = btnConfirmar.Enabled
        Else
            btnConfirmar.Enabled = False
            btnConfirme.Enabled = btnConfirmar.Enabled
        End If

        ' Lowercasing happens after validation, so Validar sees the text as typed. Validar
        ' lowercases the email itself before sending it.
        txtEmail.Text = txtEmail.Text.ToLower
    End Sub

    Private Sub TxtNome_LostFocus(sender As Object, e As EventArgs) Handles txtNome.LostFocus
        If Validar() = True Then
            btnConfirmar.Enabled = True
            btnConfirme.Enabled = btnConfirmar.Enabled
        Else
            btnConfirmar.Enabled = False
            btnConfirme.Enabled = btnConfirmar.Enabled
        End If
        ' The name is reformatted only after validation has run on the raw text.
        txtNome.Text = PrimeiraLetraMaiuscula(txtNome.Text)
    End Sub

    Private Sub LklRegistrar_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lklRegistrar.LinkClicked
        Dim arquivo As String = Application.StartupPath & "\perfil.ini"
        Dim organizacao As String = ModINI.ReadIni(arquivo, "perfil", "organizacao", "")

        Dim Game As New Process
        ' LinkParaRegistro is opened with the "open" verb in a maximized window.
        Dim StartInfo As New ProcessStartInfo(LinkParaRegistro)

        With StartInfo
            .WindowStyle = ProcessWindowStyle.Maximized
            .Verb = "open"
        End With

        With Game
            .StartInfo = StartInfo
            .Start()
        End With
    End Sub

    Private Sub BtnConfirme_Click(sender As Object, e As EventArgs) Handles btnConfirme.Click

        ' Validation needs a usage type. Without one, the user gets an error notice and nothing
        ' else happens.
        If rbUsoComercial.Checked = False And rbUsoGratuito.Checked = False Then
            Funcoes.TelaAviso(_OcorreuErro, _OcorreuErro & vbCrLf & _MsgRegistro, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            Exit Sub
        End If
        ' Permission is asked only after the key validates. Success sets OK and a permission
        ' refusal sets Abort. A failed validation leaves DialogResult untouched, so the form stays
        ' open for correction.
        If Validar() = True Then
            If Permissao() = True Then
                TelaMensagem(Me, _Sucesso, _ReinicieParaTerEfeitos, False, True, "Ok", My.Resources.confirmar64x64, 314, 133, "finalizar")
                DialogResult = Windows.Forms.DialogResult.OK
            Else
                DialogResult = Windows.Forms.DialogResult.Abort
            End If
        Else

        End If
    End Sub

    Private Sub BtnConfirmar_Click(sender As Object, e As EventArgs) Handles btnConfirmar.Click
        ' Both buttons share one confirmation path by raising btnConfirme's click.
        btnConfirme.PerformClick()
    End Sub

    Private Sub BtnNao_Click(sender As Object, e As EventArgs) Handles btnNao.Click
        ' Writes an empty NaoExibir value under Registro in the Perfil file, whereas BtnSim writes
        ' "Não".
        WriteIni(Perfil, "Registro", "NaoExibir", "")
        Me.Close()
    End Sub

    Private Sub BtnSim_Click(sender As Object, e As EventArgs) Handles btnSim.Click
        WriteIni(Perfil, "Registro", "NaoExibir", "Não")
        Me.Close()
    End Sub

    Private Sub txtNome_TextChanged(sender As Object, e As EventArgs) Handles txtNome.TextChanged
    End Sub

    Private Sub txtEmail_TextChanged(sender As Object, e As EventArgs) Handles txtEmail.TextChanged
    End Sub
End Class
