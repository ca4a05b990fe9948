' Gives a button a flat blue look with white text and darker border and hover shades.
Imports System.Drawing
Imports System.Windows.Forms

Module themes
    Sub ThemeBotoes(ByVal Botao As Button, Optional ByVal lTamanho As Boolean = False)
        With Botao
            .FlatStyle = FlatStyle.Flat
            ' Only the typeface changes, and the button keeps its current font size.
            .Font = New Font("Segoe UI Semibold", .Font.Size, FontStyle.Regular)
            .BackColor = Color.FromArgb(57, 173, 203)
            .ForeColor = Color.White
            .FlatAppearance.BorderSize = 1
            .FlatAppearance.BorderColor = Color.FromArgb(20, 138, 168)
            .FlatAppearance.MouseDownBackColor = Color.FromArgb(51, 166, 195)
            .FlatAppearance.MouseOverBackColor = Color.FromArgb(20, 138, 168)

            ' Passing True also resizes the button to 75 by 23.
            If lTamanho Then
                .Size = New Size(75, 23)
            End If
        End With
    End Sub

End Module
