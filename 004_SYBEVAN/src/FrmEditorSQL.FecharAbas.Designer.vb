Partial Class FrmEditorSQL
    Inherits System.Windows.Forms.Form

    Friend WithEvents TxtServidores As ToolStripStatusLabel
    Friend WithEvents ToolStripDropDownButton1 As ToolStripDropDownButton
    Friend WithEvents BtnFecharAbaAtiva As ToolStripMenuItem
    Friend WithEvents BtnFecharTodasAbas As ToolStripMenuItem
    Friend WithEvents BtnFecharTodasAbasExcetoAtiva As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents BtnPropriedades As ToolStripButton
End Class
