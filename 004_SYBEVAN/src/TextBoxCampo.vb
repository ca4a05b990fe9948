Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing

''' <summary>
''' Base of the typed text boxes (TextBoxSenha, TextBoxEmailUrl, TextBoxTelefone, TextBoxCpfCnpj):
''' changes colour on focus and, while empty, paints a placeholder like TextBoxDescricao. The
''' typed text is drawn in ForeColorRotulo; with ExibirImagem, a value the derived box finds
''' invalid is marked in red when the box loses the focus.
''' </summary>
Public Class TextBoxCampo
    Inherits TextBox

#Region "Propriedades próprias"
    Private _textoVazio As String = ""
    Private _lostFocusColor As Color = Color.White
    Private _gotFocusColor As Color = Color.LightYellow
    Private _colorTextoVazio As Color = Color.Gray
    Private _foreColorRotulo As Color = Color.Black
    Private _exibirImagem As Boolean = False
    Private bndTextoVazio As Boolean = False

    <Category("Descrição do Texto"),
    Description("Determina a cor do objeto recebe o foco.")>
    Public Property GotFocusColor() As Color
        Get
            Return _gotFocusColor
        End Get
        Set(ByVal value As Color)
            _gotFocusColor = value
            If Me.Focused Then MyBase.BackColor = _gotFocusColor
        End Set
    End Property

    <Category("Descrição do Texto"),
    Description("Determina a cor do objeto perde o foco.")>
    Public Property LostFocusColor() As Color
        Get
            Return _lostFocusColor
        End Get
        Set(ByVal value As Color)
            _lostFocusColor = value
            If Not Me.Focused Then MyBase.BackColor = _lostFocusColor
        End Set
    End Property

    <Category("Descrição do Texto"),
    Description("Digite o texto a ser descrito")>
    Public Property TextoVazioDescricao() As String
        Get
            Return _textoVazio
        End Get
        Set(ByVal Value As String)
            _textoVazio = Value
            Invalidate()
        End Set
    End Property

    <Category("Descrição do Texto"),
    Description("Selecione a cor do texto descritivo")>
    Public Property TextoVazioColor() As Color
        Get
            Return _colorTextoVazio
        End Get
        Set(ByVal Value As Color)
            _colorTextoVazio = Value
        End Set
    End Property

    <Category("Descrição do Texto"),
    Description("Cor do texto digitado")>
    Public Property ForeColorRotulo() As Color
        Get
            Return _foreColorRotulo
        End Get
        Set(ByVal Value As Color)
            _foreColorRotulo = Value
            MyBase.ForeColor = Value
        End Set
    End Property

    <Category("Descrição do Texto"),
    Description("Marca o valor inválido em vermelho ao perder o foco")>
    Public Property ExibirImagem() As Boolean
        Get
            Return _exibirImagem
        End Get
        Set(ByVal Value As Boolean)
            _exibirImagem = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' True when the text is acceptable for this kind of box; an empty text always is.
    ''' </summary>
    Protected Overridable Function TextoValido() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Called on leaving the box, to put the text in the box's format.
    ''' </summary>
    Protected Overridable Sub FormatarTexto()
    End Sub

    Protected Overloads Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        MyBase.BackColor = _gotFocusColor
        MyBase.ForeColor = _foreColorRotulo
    End Sub

    Protected Overloads Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        FormatarTexto()
        MyBase.OnLostFocus(e)
        MyBase.BackColor = _lostFocusColor
        MyBase.ForeColor = IIf(_exibirImagem AndAlso Not TextoValido(), Color.Red, _foreColorRotulo)
    End Sub

    ' Verifica comprimento da cadeia de texto para ver se deve-se exibir o texto placeholder
    Private Sub VerificaTextoVazio()
        Dim vazio As Boolean = (Text.Length = 0 AndAlso _textoVazio <> "" AndAlso Not Multiline)
        If vazio <> bndTextoVazio Then
            bndTextoVazio = vazio
            SetStyle(ControlStyles.UserPaint, bndTextoVazio)
            Refresh()
        End If
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        VerificaTextoVazio()
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        VerificaTextoVazio()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If bndTextoVazio Then
            e.Graphics.DrawString(_textoVazio, New Font(Font, FontStyle.Italic),
            New SolidBrush(_colorTextoVazio), New Point(0, 0))
        End If
        MyBase.OnPaint(e)
    End Sub

End Class
