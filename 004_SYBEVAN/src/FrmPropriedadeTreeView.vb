' Lets the user edit the main screen's TreeView through a PropertyGrid and saves the grid's
' categorized properties as XML. When the form loads, it writes a backup of the current properties
' once. After that, each property edit calls PadraoTreeView on the tree straight away. Confirm
' walks the grid from its root and writes listadispositivos.xml, with one element per category
' holding a control entry per property. Reset calls ReiniciarXmlTreeview and then PadraoTreeView,
' while Cancel closes without writing anything. BackupXML and the confirm handler both keep the
' category list they walk in the categories field.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Public Class FrmPropriedadeTreeView

    Private categories As GridItemCollection
    Private m_Dispositivos As PListaDispositivos
    Private Sub FrmPropriedadeTreeView_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        themes.ThemeBotoes(BtnResetar, False)
        themes.ThemeBotoes(BtnCancelar, False)
        themes.ThemeBotoes(BntConfirmar, False)
        'Idioma
        Call TraduzirXML.TraduzirTextosFormulario(_IdiomaPadrao, "Geral", Me)
        ' The grid is bound to the live TreeView itself, so edits change the control on the main
        ' screen directly, before any Confirm.
        PropertyGrid1.SelectedObject = FrmTelaInicial.TreeView1
        ' The backup runs only after the grid is bound, because it reads the grid's selected item
        ' to find the categories.
        BackupXML()
    End Sub

    Private Sub BntConfirmar_Click(sender As Object, e As EventArgs) Handles BntConfirmar.Click
        Try
            Dim xmlsettings As XmlWriterSettings = New XmlWriterSettings()
            xmlsettings.Indent = True
            xmlsettings.NewLineOnAttributes = False
            xmlsettings.Encoding = New System.Text.UTF8Encoding(False)
            ' The output is indented UTF-8 without a byte order mark: a controls root, one element
            ' per category, and control elements with name and text attributes.
            Using writer As XmlWriter = XmlWriter.Create("listadispositivos.xml", xmlsettings)
            writer.WriteStartDocument()
            writer.WriteStartElement("controls")
            ' Categories exist only in a categorized view, and the root's list of categories is
            ' reached by walking up from the selected item, whatever its depth.
            If (PropertyGrid1.PropertySort And PropertySort.Categorized) = 0 Then
                PropertyGrid1.PropertySort = PropertySort.CategorizedAlphabetical
            End If
            Dim raiz As GridItem = PropertyGrid1.SelectedGridItem
            Do While raiz.Parent IsNot Nothing
                raiz = raiz.Parent
            Loop
            categories = raiz.GridItems

            For Each cat As Object In categories
                If (CType(cat, GridItem).GridItemType = GridItemType.Category) Then
                    ' The category label becomes the element name, so a label that is not a valid
                    ' XML name makes the writer throw and sends control to the Catch.
                    writer.WriteStartElement(cat.label)
                    For Each Gi As GridItem In CType(cat, GridItem).GridItems
                        writer.WriteStartElement("control")
                        writer.WriteAttributeString("name", Gi.Label)
                        ' A property whose value is Nothing still gets a control entry with its
                        ' name, but no text attribute.
                        If Not IsNothing(Gi.Value) Then
                            writer.WriteAttributeString("text", Gi.Value.ToString)
                        End If
                        writer.WriteEndElement()
                    Next
                    writer.WriteEndElement()
                End If
            Next
            writer.WriteEndDocument()
            writer.Flush()
            writer.Close()
            writer.Dispose()
            End Using
            ' The form closes with OK only after the whole document has been written and the
            ' writer closed.
            Me.DialogResult = DialogResult.OK
            Me.Close()

        Catch ex As Exception
            Logerrors(ex)
            ' On any error, including one that leaves listadispositivos.xml partly written, the
            ' error is logged, ReiniciarXmlTreeview runs and the form stays open.
            ReiniciarXmlTreeview()
        End Try

    End Sub

    Private Sub BtnResetar_Click(sender As Object, e As EventArgs) Handles BtnResetar.Click
        ReiniciarXmlTreeview()

        ' PadraoTreeView is applied to the main tree after ReiniciarXmlTreeview, and the form then
        ' closes with OK just as a confirm does.
        PadraoTreeView(FrmTelaInicial.TreeView1)
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub BtnCancelar_Click(sender As Object, e As EventArgs) Handles BtnCancelar.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BackupXML()
        ' The backup is written only when no backup file exists, so it keeps the properties from
        ' the first time the form was opened and is never overwritten here.
        If (Not File.Exists("treeview_ti_bkp.xml")) Then
            Dim xmlsettings As XmlWriterSettings = New XmlWriterSettings()
            xmlsettings.Indent = True
            xmlsettings.NewLineOnAttributes = False
            xmlsettings.Encoding = New System.Text.UTF8Encoding(False)
            Dim writer As XmlWriter = XmlWriter.Create("treeview_ti_bkp.xml", xmlsettings)
            writer.WriteStartDocument()
            writer.WriteStartElement("controls")
            ' The selected item is taken to be either a category, whose parent is the root, or a
            ' property directly under a category, two levels below the root.
            If PropertyGrid1.SelectedGridItem.GridItemType = GridItemType.Category Then
                categories = PropertyGrid1.SelectedGridItem.Parent.GridItems
            Else
                categories = PropertyGrid1.SelectedGridItem.Parent.Parent.GridItems
            End If
            For Each cat As Object In categories
                If (CType(cat, GridItem).GridItemType = GridItemType.Category) Then
                    writer.WriteStartElement(cat.label)
                    For Each Gi As GridItem In CType(cat, GridItem).GridItems
                        writer.WriteStartElement("control")
                        writer.WriteAttributeString("name", Gi.Label)
                        If Not IsNothing(Gi.Value) Then
                            writer.WriteAttributeString("text", Gi.Value.ToString)
                        End If
                        writer.WriteEndElement()
                    Next
                    writer.WriteEndElement()
                End If
            Next
            writer.WriteEndDocument()
            writer.Flush()
            writer.Close()
            writer.Dispose()
        End If
    End Sub

    Private Sub PropertyGrid1_PropertyValueChanged(ByVal s As Object, ByVal e As PropertyValueChangedEventArgs) Handles PropertyGrid1.PropertyValueChanged
        ' Each single property change calls PadraoTreeView on the main tree at once, independent
        ' of Confirm or Cancel.
        PadraoTreeView(FrmTelaInicial.TreeView1)
    End Sub

    ''' <summary>
    ''' XmlSerializer attributes describe a root holding one Elementos element, which carries a
    ''' Categoria attribute and a Categorias element with five tree settings.
    ''' </summary>
    <XmlRoot()>
    Public Class TreeViewXml
        <XmlElement()>
        Public Property Elementos As ElementosTreeViewXml
    End Class
    Public Class ElementosTreeViewXml
        <XmlElement()>
        Public Property Categorias As Categorias
        <XmlAttribute()>
        Public Property Categoria As String
    End Class
    Public Class Categorias
        <XmlElement()>
        Public Property ForeColor As String
        <XmlElement()>
        Public Property LineColor As String
        <XmlElement()>
        Public Property ShowLines As Boolean
        <XmlElement()>
        Public Property ShowPlusMinus As Boolean
        <XmlElement()>
        Public Property LabelEdit As Boolean
    End Class
End Class
