''' <summary>
''' Holds a display name, an integer key and an optional image for one list entry. ToString returns
''' the name, so a list control with no DisplayMember shows names while code reads the key through
''' ItemData. The second constructor converts its String key implicitly, so non-numeric text throws.
''' </summary>
Public Class ComboTagInteger
    Private sName As String
    Private iID As Integer

    Private iImagem As System.Drawing.Image

    Public Sub New()
        sName = ""
        iID = 0

        iImagem = Nothing
    End Sub

    Public Sub New(Name As String, Chave As String, Optional Imagem As Image = Nothing)
        sName = Name
        iID = Chave

        iImagem = Imagem
    End Sub

    Public Property Name() As String
        Get
            Return sName
        End Get

        Set(ByVal value As String)
            sName = value
        End Set
    End Property

    Public Property [ItemData]() As Integer
        Get
            Return iID
        End Get

        Set(ByVal value As Integer)
            iID = value
        End Set
    End Property

    Public Property Imagem() As System.Drawing.Image
        Get
            Return iImagem
        End Get

        Set(ByVal value As System.Drawing.Image)
            iImagem = value
        End Set
    End Property

    Overrides Function ToString() As String
        Return sName
    End Function

End Class
