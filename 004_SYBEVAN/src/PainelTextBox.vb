' Wraps a TextBox and a PictureBox in a panel-style user control and forwards their text, colours,
' size and image through properties of the outer control.
Imports System
Imports System.Windows.Forms


Imports System.Windows.Forms.Design
Imports System.ComponentModel.Design

Public Class PainelTextBox

#Region "Propriedades adicionadas nesse projeto"


    Public Property Imagem() As Image
        Get
            Return PictureBox1.Image
        End Get
        Set(ByVal value As Image)
            PictureBox1.Image = value
        End Set
    End Property
    Public Property PainelBackColor As Color
        Get
            Return Me.BackColor
        End Get
        Set(value As Color)
            Me.BackColor = value
            ' The panel and the inner TextBox take the same colour, while TextBoxBackColor
            ' recolours only the TextBox.
            Me.TextBox1.BackColor = value
        End Set
    End Property

    Public Property BordaPainel As BorderStyle
        Get
            Return MyBase.BorderStyle
        End Get
        Set(value As BorderStyle)
            ' The border belongs to the outer control, not the inner TextBox.
            MyBase.BorderStyle = value
        End Set
    End Property

    Public Property TextBoxText As String
        Get
            Return TextBox1.Text
        End Get
        Set(value As String)
            TextBox1.Text = value
        End Set
    End Property

    Public Property TextBoxBackColor As Color
        Get
            Return TextBox1.BackColor
        End Get
        Set(value As Color)
            TextBox1.BackColor = value
        End Set
    End Property

    Public Property TextBoxForeColor As Color
        Get
            Return TextBox1.ForeColor
        End Get
        Set(value As Color)
            TextBox1.ForeColor = value
        End Set
    End Property
    Public Property TextBoxSize As Size
        Get
            Return TextBox1.Size
        End Get
        Set(value As Size)
            ' Changes only the inner TextBox size, not the outer control's.
            TextBox1.Size = value
        End Set
    End Property
#End Region


End Class
