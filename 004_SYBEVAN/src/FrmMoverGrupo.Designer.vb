<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMoverGrupo
    Inherits System.Windows.Forms.Form

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'OBSERVAÇÃO: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LblCodigos = New System.Windows.Forms.Label()
        Me.lblGrupoDestino = New System.Windows.Forms.Label()
        Me.lblGrupo = New System.Windows.Forms.Label()
        Me.lblCodigo = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cmbDestino = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PanelComboPesquisa = New System.Windows.Forms.Panel()
        Me.cmbOrigem = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ListaItens = New System.Windows.Forms.ListBox()
        Me.btnConfirmar = New SYBEVAN.BorderlessFlatButton()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.PanelComboPesquisa.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.Controls.Add(Me.btnConfirmar)
        Me.Panel2.Controls.Add(Me.Panel7)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Panel2.Size = New System.Drawing.Size(413, 34)
        Me.Panel2.TabIndex = 2
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Gainsboro
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel7.Location = New System.Drawing.Point(1, 33)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(412, 1)
        Me.Panel7.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.ListaItens)
        Me.Panel1.Controls.Add(Me.LblCodigos)
        Me.Panel1.Controls.Add(Me.lblGrupoDestino)
        Me.Panel1.Controls.Add(Me.lblGrupo)
        Me.Panel1.Controls.Add(Me.lblCodigo)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.PanelComboPesquisa)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(413, 257)
        Me.Panel1.TabIndex = 2
        '
        'LblCodigos
        '
        Me.LblCodigos.AutoSize = True
        Me.LblCodigos.Location = New System.Drawing.Point(233, 361)
        Me.LblCodigos.Name = "LblCodigos"
        Me.LblCodigos.Size = New System.Drawing.Size(0, 13)
        Me.LblCodigos.TabIndex = 8
        Me.LblCodigos.Visible = False
        '
        'lblGrupoDestino
        '
        Me.lblGrupoDestino.AutoSize = True
        Me.lblGrupoDestino.Location = New System.Drawing.Point(186, 360)
        Me.lblGrupoDestino.Name = "lblGrupoDestino"
        Me.lblGrupoDestino.Size = New System.Drawing.Size(13, 13)
        Me.lblGrupoDestino.TabIndex = 7
        Me.lblGrupoDestino.Text = "0"
        Me.lblGrupoDestino.Visible = False
        '
        'lblGrupo
        '
        Me.lblGrupo.AutoSize = True
        Me.lblGrupo.Location = New System.Drawing.Point(141, 361)
        Me.lblGrupo.Name = "lblGrupo"
        Me.lblGrupo.Size = New System.Drawing.Size(13, 13)
        Me.lblGrupo.TabIndex = 6
        Me.lblGrupo.Text = "0"
        Me.lblGrupo.Visible = False
        '
        'lblCodigo
        '
        Me.lblCodigo.AutoSize = True
        Me.lblCodigo.Location = New System.Drawing.Point(82, 361)
        Me.lblCodigo.Name = "lblCodigo"
        Me.lblCodigo.Size = New System.Drawing.Size(13, 13)
        Me.lblCodigo.TabIndex = 5
        Me.lblCodigo.Text = "0"
        Me.lblCodigo.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.cmbDestino)
        Me.Panel3.Location = New System.Drawing.Point(32, 213)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(352, 23)
        Me.Panel3.TabIndex = 4
        '
        'cmbDestino
        '
        Me.cmbDestino.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDestino.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDestino.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbDestino.FormattingEnabled = True
        Me.cmbDestino.Location = New System.Drawing.Point(2, 0)
        Me.cmbDestino.Name = "cmbDestino"
        Me.cmbDestino.Size = New System.Drawing.Size(348, 21)
        Me.cmbDestino.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Location = New System.Drawing.Point(29, 197)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Tag = "10003"
        Me.Label2.Text = "Destino"
        '
        'PanelComboPesquisa
        '
        Me.PanelComboPesquisa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelComboPesquisa.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelComboPesquisa.Controls.Add(Me.cmbOrigem)
        Me.PanelComboPesquisa.Location = New System.Drawing.Point(31, 68)
        Me.PanelComboPesquisa.Name = "PanelComboPesquisa"
        Me.PanelComboPesquisa.Size = New System.Drawing.Size(352, 23)
        Me.PanelComboPesquisa.TabIndex = 4
        '
        'cmbOrigem
        '
        Me.cmbOrigem.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbOrigem.Enabled = False
        Me.cmbOrigem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmbOrigem.FormattingEnabled = True
        Me.cmbOrigem.Location = New System.Drawing.Point(0, 0)
        Me.cmbOrigem.Name = "cmbOrigem"
        Me.cmbOrigem.Size = New System.Drawing.Size(351, 21)
        Me.cmbOrigem.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(28, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Tag = "10002"
        Me.Label1.Text = "Origem"
        '
        'Timer1
        '
        '
        'ListaItens
        '
        Me.ListaItens.FormattingEnabled = True
        Me.ListaItens.Location = New System.Drawing.Point(31, 97)
        Me.ListaItens.Name = "ListaItens"
        Me.ListaItens.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.ListaItens.Size = New System.Drawing.Size(353, 95)
        Me.ListaItens.Sorted = True
        Me.ListaItens.TabIndex = 9
        '
        'btnConfirmar
        '
        Me.btnConfirmar.BackColor = System.Drawing.Color.Transparent
        Me.btnConfirmar.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnConfirmar.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnConfirmar.FlatAppearance.BorderSize = 0
        Me.btnConfirmar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConfirmar.Image = My.Resources.Resources.confirmar24x24
        Me.btnConfirmar.Location = New System.Drawing.Point(1, 0)
        Me.btnConfirmar.Name = "btnConfirmar"
        Me.btnConfirmar.Size = New System.Drawing.Size(30, 33)
        Me.btnConfirmar.TabIndex = 6
        Me.btnConfirmar.TabStop = False
        Me.btnConfirmar.Tag = "T1001"
        Me.btnConfirmar.UseVisualStyleBackColor = False
        '
        'FrmMoverGrupo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(415, 259)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmMoverGrupo"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = "10001"
        Me.Text = "Mover para outro grupo"
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.PanelComboPesquisa.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel7 As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents HelpProvider1 As HelpProvider
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents Panel3 As Panel
    Friend WithEvents cmbDestino As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents PanelComboPesquisa As Panel
    Friend WithEvents cmbOrigem As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents lblCodigo As Label
    Friend WithEvents Timer1 As Timer
    Friend WithEvents lblGrupo As Label
    Friend WithEvents lblGrupoDestino As Label
    Friend WithEvents btnConfirmar As BorderlessFlatButton
    Friend WithEvents LblCodigos As Label
    Friend WithEvents ListaItens As ListBox
End Class
