''' <summary>
''' Display settings of the device list (the main window's tree) as edited in
''' FrmPropriedadeTreeView; the form edits the tree itself through its PropertyGrid and keeps this
''' field only as a declaration.
''' </summary>
Public Class PListaDispositivos
End Class
