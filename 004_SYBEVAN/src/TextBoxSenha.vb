''' <summary>
''' Password box: the typed characters are hidden with the system password character.
''' </summary>
Public Class TextBoxSenha
    Inherits TextBoxCampo

    Public Sub New()
        MyBase.New()
        UseSystemPasswordChar = True
    End Sub

End Class
