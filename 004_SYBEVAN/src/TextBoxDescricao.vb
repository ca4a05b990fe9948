' A TextBox that shows an italic description in its own colour while empty and swaps its
' background colour on focus. Each text change and the control's creation re-check emptiness, and
' the result decides whether the control paints itself through OnPaint or leaves drawing to the
' native box.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing

Public Class TextBoxDescricao
    Inherits textbox


#Region "Propriedades próprias"
    Private _textoVasio As String
    Private _lostFocusColor As Color = Color.White
    Private _gotFocusColor As Color = Color.LightYellow
    ''' <summary>
    ''' True while Text is empty, and OnPaint reads it to choose between the description and the
    ''' real text.
    ''' </summary>
    Private bndTextoVasio As Boolean = False
    Private _colorTextoVasio As Color = Color.Gray

    <Category("Descrição do Texto"), _
    Description("Determina a cor do objeto recebe o foco.")> _
    Public Property GotFocusColor() As Color
        Get
            Return _gotFocusColor
        End Get
        Set(ByVal value As Color)
            ' An unchanged colour is skipped, and a new one is applied at once only while focused,
            ' otherwise at the next OnGotFocus.
            If Not (value.Equals(_gotFocusColor)) Then
                _gotFocusColor = value

                If (Me.Focused) Then
                    MyBase.BackColor = _gotFocusColor
                End If
            End If
        End Set
    End Property


    <Category("Descrição do Texto"), _
    Description("Determina a cor do objeto perde o foco.")> _
     Public Property LostFocusColor() As Color
        Get
            Return _lostFocusColor
        End Get
        Set(ByVal value As Color)
            If Not (value.Equals(_lostFocusColor)) Then
                _lostFocusColor = value

                If Not (Me.Focused) Then
                    MyBase.BackColor = _lostFocusColor
                End If
            End If

        End Set
    End Property

    Protected Overloads Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        MyBase.OnGotFocus(e)
        ' The base handler runs first, then the focus colour overwrites any background set
        ' elsewhere.
        MyBase.BackColor = _gotFocusColor
    End Sub

    Protected Overloads Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        MyBase.OnLostFocus(e)
        MyBase.BackColor = _lostFocusColor
    End Sub

    ''' <summary>
    ''' Visual Basic names are case-insensitive, so this hides the inherited BackColor setter on
    ''' this type, leaving the focus colours as the way to change the background.
    ''' </summary>
    Public ReadOnly Property Backcolor() As Color
        Get
            Return MyBase.BackColor
        End Get
    End Property

    <Category("Descrição do Texto"), _
           Description("Digite o texto a ser descrito")> _
    Public Property TextoVasioDescricao() As String
        Get
            Return _textoVasio
        End Get
        Set(ByVal Value As String)
            _textoVasio = Value
        End Set
    End Property

    <Category("Descrição do Texto"), _
      Description("Selecione a cor do texto descritivo")> _
   Public Property TextoVasioColor() As Color
        Get
            Return _colorTextoVasio
        End Get
        Set(ByVal Value As Color)
            _colorTextoVasio = Value
        End Set
    End Property


#End Region

    Protected Overrides Sub Finalize()
        MyBase.Finalize()
    End Sub

    Public Sub New()
        MyBase.New()
        _textoVasio = "<Descrição do Campo>"
    End Sub

    ' Verifica comprimento da cadeia de texto para ver se deve-se exibir o texto placeholder
    Private Sub VerificaTextoVasio()
        If Text.Length > 0 Then
            bndTextoVasio = False
        Else
            bndTextoVasio = True
        End If
        ' For example, clearing the text to "" gives length 0, which turns UserPaint on so OnPaint
        ' draws the description, and typing one character turns it off again, while Refresh shows
        ' the switch at once.
        SetStyle(ControlStyles.UserPaint, bndTextoVasio)
        Refresh() ' desenhe again
    End Sub

    Protected Overrides Sub OnCreateControl()
        MyBase.OnCreateControl()
        VerificaTextoVasio()
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
        MyBase.OnTextChanged(e)
        VerificaTextoVasio()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        If bndTextoVasio Then
            ' The font and brush are disposed after each paint, and the text is drawn at the
            ' top-left corner without regard to alignment.
            Using fonteItalico As New Font(Font, FontStyle.Italic), pincel As New SolidBrush(TextoVasioColor)
                e.Graphics.DrawString(TextoVasioDescricao, fonteItalico, pincel, New Point(0, 0))
            End Using
        Else
            Using pincel As New SolidBrush(ForeColor)
                e.Graphics.DrawString(Text, Font, pincel, New Point(0, 0))
            End Using
        End If
        MyBase.OnPaint(e)
    End Sub

End Class
