''' <summary>
''' Exposes a user control built from PictureBox1, Label1 and Panel1 through properties that read
''' and write those inner controls directly, keeping no state of their own. PainelBackColor sets
''' both the control's and Label1's background, while TextoBackColor changes only Label1, so for the
''' label whichever was set last wins. PainelSize sizes Label1 rather than the control itself and
''' stores a new Size built from the given one. PainelEsquerdoWidth and PainelEsquerdoBackColor act
''' on Panel1 alone, and PainelBorda passes through to the control's own BorderStyle.
''' </summary>
Public Class Painel3D

    Public Property PainelImagem() As System.Drawing.Image
        Get
            Return PictureBox1.Image
        End Get
        Set(ByVal Value As System.Drawing.Image)
            PictureBox1.Image = Value
        End Set
    End Property

    Public Property PainelBackColor() As System.Drawing.Color
        Get
            Return Me.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)

            Me.BackColor = Value
            Label1.BackColor = Value
        End Set
    End Property
    Public Property PainelEsquerdoBackColor() As System.Drawing.Color
        Get
            Return Panel1.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)

            Panel1.BackColor = Value
        End Set
    End Property

    Public Property PainelBorda() As System.Windows.Forms.BorderStyle
        Get
            Return (Me.BorderStyle)
        End Get
        Set(ByVal Value As System.Windows.Forms.BorderStyle)
            Me.BorderStyle = Value
        End Set
    End Property
    Public Property TextoText() As String
        Get
            Return Label1.Text
        End Get
        Set(ByVal Value As String)
            Label1.Text = Value
        End Set
    End Property
    Public Property TextoBackColor() As System.Drawing.Color
        Get
            Return Label1.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Label1.BackColor = Value
        End Set
    End Property

    Public Property TextoForeColor() As System.Drawing.Color
        Get
            Return Label1.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Label1.ForeColor = Value
        End Set
    End Property

    Public Property PainelSize() As System.Drawing.Size
        Get
            Return Label1.Size
        End Get
        Set(ByVal Value As System.Drawing.Size)
            Label1.Size = New System.Drawing.Size(Value)
        End Set
    End Property

    Public Property PainelEsquerdoWidth() As Integer
        Get
            Return Panel1.Width
        End Get
        Set(ByVal Value As Integer)
            Panel1.Width = Value
        End Set
    End Property
End Class
