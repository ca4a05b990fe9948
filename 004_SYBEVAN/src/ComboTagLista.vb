''' <summary>
''' Item for combos and lists: shows Name and carries a text key in ItemData (a code, an id or a
''' file path). Same shape as ComboTagInteger, with a String key.
''' </summary>
Public Class ComboTagLista
    Private sName As String
    Private sItemData As String

    Private iImagem As System.Drawing.Image

    Public Sub New()
        sName = ""
        sItemData = ""

        iImagem = Nothing
    End Sub

    Public Sub New(Name As String, Chave As String, Optional Imagem As Image = Nothing)
        sName = Name
        sItemData = Chave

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

    Public Property [ItemData]() As String
        Get
            Return sItemData
        End Get

        Set(ByVal value As String)
            sItemData = value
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
