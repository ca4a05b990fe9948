' Wraps a LinkLabel in a user control whose properties read and write the inner label's text and
' colors directly, so the control keeps no copy of them. A click on the link is passed on as the
' parameterless UC_LinkLabelClick event. Resizing the control stretches the label to the control's
' new width. SubmitClicked is raised only through the overridable OnSubmitClicked method.
Imports System.ComponentModel
Public Class LabelLinkRegistro

    Public Event UC_LinkLabelClick()

    Public Delegate Sub SubmitClickedHandler()

    <Category("Action"), Description("Abre um link externo conforme a url informada")> _
Public Event SubmitClicked As SubmitClickedHandler

    ''' <summary>
    ''' Raises the SubmitClicked event.
    ''' </summary>
    Protected Overridable Sub OnSubmitClicked()
        ' With no subscribers, RaiseEvent does nothing in Visual Basic, so no check for attached
        ' handlers is needed.
        RaiseEvent SubmitClicked()
    End Sub
    Public Property TextoLink() As String
        Get
            Return LinkLabel1.Text
        End Get
        Set(ByVal Value As String)
            LinkLabel1.Text = Value
        End Set
    End Property

    Public Property TextoActiveLinkColor() As System.Drawing.Color
        Get
            Return (LinkLabel1.ActiveLinkColor)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            LinkLabel1.ActiveLinkColor = Value
        End Set
    End Property

    Public Property TextoDisabledLinkColor() As System.Drawing.Color
        Get
            Return (LinkLabel1.DisabledLinkColor)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            LinkLabel1.DisabledLinkColor = Value
        End Set
    End Property

    Public Property TextoLinkColor() As System.Drawing.Color
        Get
            Return (LinkLabel1.LinkColor)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            LinkLabel1.LinkColor = Value
        End Set
    End Property


    Public Property TextoVisitedLinkColor() As System.Drawing.Color
        Get
            Return (LinkLabel1.VisitedLinkColor)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            LinkLabel1.VisitedLinkColor = Value
        End Set
    End Property

    Public Property TextoForeColor() As System.Drawing.Color
        Get
            Return (LinkLabel1.ForeColor)
        End Get
        Set(ByVal Value As System.Drawing.Color)
            LinkLabel1.ForeColor = Value
        End Set
    End Property

    Public Property TextoSize() As System.Drawing.Size
        Get
            Return Me.Size
        End Get
        Set(ByVal Value As System.Drawing.Size)
            ' Assigning Me.Size raises SizeChanged, which in turn widens LinkLabel1 to match.
            ' Setting this property therefore resizes the label as well.
            Me.Size = New System.Drawing.Size(Value)
        End Set
    End Property

    Private Sub LabelLinkRegistro_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Only the width follows the control, so the label's height stays as designed. For
        ' example, resizing to 200x40 gives the label a width of 200 and leaves its height
        ' unchanged.
        LinkLabel1.Width = Me.Width
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' The LinkLabelLinkClickedEventArgs are dropped, so handlers cannot tell which link area
        ' or mouse button was used.
        RaiseEvent UC_LinkLabelClick()
    End Sub


End Class
