Imports System.ComponentModel
Imports System.Drawing

''' <summary>
''' Progress bar drawn by hand: the filled part in ProgressBarColor and, over it, TextodaBarra
''' followed by the percentage ("Usado 20%"), placed by TextoAlignment and TextoLineAlignment.
''' </summary>
Public Class BarraProgresso
    Inherits UserControl

    ''' <summary>
    ''' The setters keep _minimo &lt;= _valor &lt;= _maximo at all times.
    ''' </summary>
    Private _minimo As Integer = 0
    Private _maximo As Integer = 100
    Private _valor As Integer = 0
    Private _texto As String = ""
    Private _corTexto As Brush = Brushes.Black
    Private _corBarra As Color = Color.SteelBlue
    Private _alinhamento As StringAlignment = StringAlignment.Center
    Private _alinhamentoLinha As StringAlignment = StringAlignment.Center

    Public Sub New()
        MyBase.New()
        ' UserPaint with AllPaintingInWmPaint leaves all drawing to OnPaint, and double buffering
        ' avoids flicker. ResizeRedraw repaints on resize, so the bar width follows the new
        ' control width.
        SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    <Category("Barra")>
    Public Property Minimum() As Integer
        Get
            Return _minimo
        End Get
        Set(ByVal value As Integer)
            ' Raising Minimum drags the other values up. With 0..100 and Value 20, setting Minimum
            ' to 50 makes Value 50. Setting it to 150 makes Maximum and Value 150 as well.
            _minimo = value
            If _maximo < _minimo Then _maximo = _minimo
            If _valor < _minimo Then _valor = _minimo
            Invalidate()
        End Set
    End Property

    <Category("Barra")>
    Public Property Maximum() As Integer
        Get
            Return _maximo
        End Get
        Set(ByVal value As Integer)
            ' Lowering Maximum pulls the others down. With Value 20, setting Maximum to 10 makes
            ' Value 10.
            _maximo = value
            If _minimo > _maximo Then _minimo = _maximo
            If _valor > _maximo Then _valor = _maximo
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Like ProgressBar, a value outside Minimum..Maximum raises ArgumentOutOfRangeException.
    ''' </summary>
    <Category("Barra")>
    Public Property Value() As Integer
        Get
            Return _valor
        End Get
        Set(ByVal value As Integer)
            ' The range is inclusive, so Minimum and Maximum themselves are accepted.
            If value < _minimo Or value > _maximo Then
                Throw New ArgumentOutOfRangeException("Value", value, "Value")
            End If
            _valor = value
            Invalidate()
            ' Update paints at once rather than waiting for the message queue, so the bar moves
            ' even inside a long loop on the UI thread.
            Update()
        End Set
    End Property

    <Category("Barra")>
    Public Property TextodaBarra() As String
        Get
            Return _texto
        End Get
        Set(ByVal value As String)
            _texto = value
            Invalidate()
        End Set
    End Property

    <Category("Barra"), Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TextodaBarraForeColor() As Brush
        Get
            Return _corTexto
        End Get
        Set(ByVal value As Brush)
            _corTexto = value
            Invalidate()
        End Set
    End Property

    <Category("Barra")>
    Public Property ProgressBarColor() As Color
        Get
            Return _corBarra
        End Get
        Set(ByVal value As Color)
            _corBarra = value
            Invalidate()
        End Set
    End Property

    <Category("Barra")>
    Public Property TextoAlignment() As StringAlignment
        Get
            Return _alinhamento
        End Get
        Set(ByVal value As StringAlignment)
            _alinhamento = value
            Invalidate()
        End Set
    End Property

    <Category("Barra")>
    Public Property TextoLineAlignment() As StringAlignment
        Get
            Return _alinhamentoLinha
        End Get
        Set(ByVal value As StringAlignment)
            _alinhamentoLinha = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim area As Rectangle = ClientRectangle
        ' When Minimum equals Maximum the span is 0, and the fraction is forced to 0, so the bar
        ' is empty and shows 0%.
        Dim faixa As Integer = _maximo - _minimo
        Dim fracao As Double = IIf(faixa <= 0, 0, (_valor - _minimo) / faixa)
        ' With 0..200, Value 50 and a width of 400 px, the fraction is 0.25 and the filled part is
        ' 100 px wide.
        Dim largura As Integer = CInt(area.Width * fracao)
        Using pincel As New SolidBrush(_corBarra)
            e.Graphics.FillRectangle(pincel, New Rectangle(area.X, area.Y, largura, area.Height))
        End Using
        Using formato As New StringFormat()
            formato.Alignment = _alinhamento
            formato.LineAlignment = _alinhamentoLinha
            ' The text is laid out over the whole client area, not just the filled part. CInt
            ' rounds half to even, so a fraction of 0.125 shows as 12%.
            e.Graphics.DrawString(_texto & CInt(fracao * 100) & "%", Font, _corTexto, area, formato)
        End Using
    End Sub

End Class
