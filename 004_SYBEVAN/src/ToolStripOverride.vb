' A professional tool strip renderer whose empty border override leaves tool strips with no
' border.
Imports System.Drawing.Drawing2D

Namespace OverrideControls

    Public Class ToolStripOverride
        Inherits ToolStripProfessionalRenderer

        Protected Overrides Sub OnRenderToolStripBorder(e As ToolStripRenderEventArgs)
        End Sub
    End Class

End Namespace
