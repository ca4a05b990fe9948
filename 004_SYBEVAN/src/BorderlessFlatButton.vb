Imports System.ComponentModel

''' <summary>
''' Flat button without border and without the dotted focus rectangle, used for the toolbar and
''' dialog buttons of the borderless forms. It stays selectable, as PerformClick and a form's
''' AcceptButton click only a button that can be selected.
''' </summary>
Public Class BorderlessFlatButton
    Inherits Button

    Public Sub New()
        MyBase.New()
        FlatStyle = FlatStyle.Flat
        FlatAppearance.BorderSize = 0
    End Sub

    ''' <summary>
    ''' No focus rectangle is drawn, so the button keeps its flat look after a click.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowFocusCues() As Boolean
        Get
            Return False
        End Get
    End Property

End Class
