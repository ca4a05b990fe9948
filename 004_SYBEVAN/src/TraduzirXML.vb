' Applies translated captions, tooltips, column headers and combo entries to Windows Forms
' controls, and looks up single strings, from an XML file with a controls root that holds one
' element per key, each containing control elements with name and text attributes. Each routine
' checks that the file exists, loads it and selects the control nodes under the requested key. For
' each node it walks the target controls and compares the node's name with each control's Tag,
' either in full or by the Tag's first five characters. Each match receives the text as Text,
' HeaderText, ToolTipText or a ToolTip caption, depending on the routine and sometimes on the
' Tag's first letter. Option Compare Text makes every string comparison with = in this module
' ignore letter case.
Option Compare Text

Imports System.IO
Imports System.Xml

''' <summary>
''' Holds no fields, so nothing is kept between calls, and every routine parses the XML file again
''' on each call.
''' </summary>
Module TraduzirXML

    ''' <summary>
    ''' Traduz textos de controles do formulario utilizando um arquivo XML 
    ''' com tags isoladas do documento.
    ''' </summary>
    Public Sub TraduzirTextos(ArquivoXML As String, Chave As String, Formulario As Form, Painel As Control)
        ' A missing file is not treated as an error: the routine returns without touching any
        ' control, so the form keeps the texts it already has.
        If File.Exists(ArquivoXML) Then
            Try
                ' This single ToolTip serves every tooltip set in this call. It appears 100 ms
                ' after the pointer rests, stays 5000 ms and reappears 10 ms after the pointer
                ' moves to another control. ShowAlways lets it show while the form is inactive,
                ' and IsBalloon False gives a plain box.
                Dim toolTip1 As New ToolTip() With {
                .AutoPopDelay = 5000,
                .InitialDelay = 100,
                .ReshowDelay = 10,
                .ShowAlways = True,
                .IsBalloon = False
            }
                Dim xmlarquivo As New XmlDocument()
                ' Malformed XML throws here, and the routine goes straight to the Catch without
                ' changing any control.
                xmlarquivo.Load(ArquivoXML)
                Dim xlmNoMenu As XmlNodeList
                ' The + binds before &, but the resulting path is the same. A key of "Login" gives
                ' "/controls/login/control", so key elements in the file must be lower case to be
                ' found. An empty key gives "/controls//control", which selects control elements
                ' at any depth under the root.
                xlmNoMenu = xmlarquivo.SelectNodes(Convert.ToString("/controls/") & Chave.ToLower + "/control")

                ' The list is built once from the whole form and reused for every XML node, so
                ' each node costs one pass over all collected controls.
                Dim listaNomes As List(Of Control) = FindAllChildren(Formulario)

                For Each xNode As XmlNode In xlmNoMenu
                    ' A node whose name equals the form's Tag sets the window title and is not
                    ' compared with the child controls. A control element without a name attribute
                    ' makes Attributes("name") return Nothing, and the resulting exception ends
                    ' the whole pass in the Catch.
                    If Formulario.Tag = xNode.Attributes("name").Value Then
                        Formulario.Text = xNode.Attributes("text").Value
                    Else
                        For Each Control As Control In listaNomes
                            ' Untagged controls are skipped before ToString is called on their
                            ' Tag.
                            If Not IsNothing(Control.Tag) Then
                                ' Here the whole Tag must equal the name, so a Tag "L0001x" does
                                ' not match a node named "L0001".
                                If Control.Tag.ToString.ToLower = xNode.Attributes("name").Value.ToLower Then
                                    ' The first letter of the matched Tag picks the treatment. L
                                    ' and P put the text into a tooltip and leave the caption
                                    ' unchanged. S and letters other than those tested here set
                                    ' Text.
                                    If Mid$(Control.Tag, 1, 1).ToUpper = "T" Then
                                        ' Controles Text Button
                                        Dim btn As Button = CType(Painel.Controls.Item(Control.Name), Button)
                                    ElseIf Mid$(Control.Tag, 1, 1).ToUpper = "L" Then
                                        ' Controles Label
                                        Dim lbl As Label = CType(Control, Label)
                                        ' The label's own caption stays as designed, and the
                                        ' translated string only appears on hover.
                                        toolTip1.SetToolTip(lbl, xNode.Attributes("text").Value)
                                    ElseIf Mid$(Control.Tag, 1, 1).ToUpper = "P" Then
                                        ' Controles Piture Button
                                        Dim pic As PictureBox = CType(Painel.Controls.Item(Control.Name), PictureBox)
                                        ' The PictureBox is looked up by Name in Painel's own
                                        ' Controls collection, so only a direct child of Painel
                                        ' with that Name is found.
                                        toolTip1.SetToolTip(pic, xNode.Attributes("text").Value)
                                    ElseIf Mid$(Control.Tag, 1, 1).ToUpper = "S" Then
                                        ' Controles StatusStrip
                                        Dim lbl As StatusStrip = CType(Painel.Controls.Item(Control.Name), StatusStrip)
                                        ' Only the strip's own Text is set here. The captions of
                                        ' its items are handled by TraduzirStatusStrip.
                                        Control.Text = xNode.Attributes("text").Value
                                    Else
                                        Control.Text = xNode.Attributes("text").Value
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            Catch ex As Exception
                ' The error is only logged here, with no warning dialog as in the other routines.
                ' Translations applied before the failure stay on screen.
                ErrorLogs.Logerrors(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Traduz textos de botoes de um formulário utilizando um 
    ''' arquivo XML com tags isoladas.
    ''' </summary>
    Public Sub TraduzirBotoes(ArquivoXML As String, Chave As String, Formulario As Form, Painel As Control)
        If File.Exists(ArquivoXML) Then
            Try

                Dim toolTip1 As New ToolTip() With {
           .AutoPopDelay = 5000,
           .InitialDelay = 100,
           .ReshowDelay = 10,
           .ShowAlways = True,
           .IsBalloon = False
       }

                Dim xmlarquivo As New XmlDocument()
                xmlarquivo.Load(ArquivoXML)
                Dim xlmNoMenu As XmlNodeList
                xlmNoMenu = xmlarquivo.SelectNodes(Convert.ToString("/controls/") & Chave.ToLower + "/control")

                ' Only controls gathered from Painel are searched, and the Tag must equal the name
                ' in full, ignoring case.
                Dim listaNomes As List(Of Control) = FindAllChildren(Painel)

                For Each xNode As XmlNode In xlmNoMenu
                    For Each Control As Control In listaNomes
                        If Control.Tag = xNode.Attributes("name").Value Then
                            ' Here the control type decides, not the Tag letter. Buttons and
                            ' picture boxes receive the text only as a tooltip, and other matching
                            ' control types are left unchanged.
                            If TypeOf (Control) Is Button Then
                                ' Controles Text Button 
                                Dim btn As Button = CType(Control, Button)
                                toolTip1.SetToolTip(btn, xNode.Attributes("text").Value)

                            ElseIf TypeOf (Control) Is PictureBox Then
                                ' Controles PictureBox
                                Dim pic As PictureBox = CType(Painel.Controls.Item(Control.Name), PictureBox)
                                ' As in TraduzirTextos, the PictureBox is fetched by Name among
                                ' Painel's direct children.
                                toolTip1.SetToolTip(pic, xNode.Attributes("text").Value)

                            End If
                        End If
                    Next
                Next
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                ' Besides logging, the user is shown the generic error text followed by the
                ' exception message on a new line.
                Funcoes.TelaAviso(Idiomas._OcorreuErro, Idiomas._OcorreuErro + vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Traduz textos de StatusStrip.
    ''' </summary>
    Public Sub TraduzirStatusStrip(ArquivoXML As String, Chave As String, Formulario As Form, Painel As StatusStrip)
        If File.Exists(ArquivoXML) Then
            Try

                Dim toolTip1 As New ToolTip() With {
           .AutoPopDelay = 5000,
           .InitialDelay = 100,
           .ReshowDelay = 10,
           .ShowAlways = True,
           .IsBalloon = False
       }

                Dim xmlarquivo As New XmlDocument()
                xmlarquivo.Load(ArquivoXML)
                Dim xlmNoMenu As XmlNodeList
                xlmNoMenu = xmlarquivo.SelectNodes(Convert.ToString("/controls/") & Chave.ToLower + "/control")

                Dim listaNomes As List(Of Control) = FindAllChildren(Painel)

                For Each xNode As XmlNode In xlmNoMenu
                    ' Controles StatusStrip 
                    For Each Control In Painel.Items
                        ' The Tag is compared in full, and only the strip's top-level Items are
                        ' visited, so items nested in drop-downs keep their text.
                        If Control.Tag = xNode.Attributes("name").Value Then
                            Control.Text = xNode.Attributes("text").Value
                        End If
                    Next
                Next
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Funcoes.TelaAviso(Idiomas._OcorreuErro, Idiomas._OcorreuErro + vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Traduz todos os controles dos Formularios.
    ''' </summary>
    Public Sub TraduzirTextosFormulario(ArquivoXML As String, Chave As String, Formulario As Form)
        If File.Exists(ArquivoXML) Then
            Try

                Dim toolTip1 As New ToolTip() With {
            .AutoPopDelay = 5000,
            .InitialDelay = 100,
            .ReshowDelay = 10,
            .ShowAlways = True,
            .IsBalloon = False
        }

                Dim xmlarquivo As New XmlDocument()
                xmlarquivo.Load(ArquivoXML)
                Dim xlmNoMenu As XmlNodeList

                xlmNoMenu = xmlarquivo.SelectNodes(Convert.ToString("/controls/") & Chave.ToLower + "/control")

                Dim listaNomes As List(Of Control) = FindAllChildren(Formulario)

                For Each xNode As XmlNode In xlmNoMenu
                    ' As in TraduzirTextos, a node naming the form's Tag retitles the window and
                    ' skips the control loop for that node.
                    If Formulario.Tag = xNode.Attributes("name").Value Then
                        Formulario.Text = xNode.Attributes("text").Value
                    Else
                        ' Controles do formulario 
                        For Each Control As Control In listaNomes
                            ' Only the first five characters of the Tag are compared. A Tag
                            ' "L0001x" matches a node named "L0001", a node name longer than five
                            ' characters can never match, and a Tag shorter than five characters
                            ' is compared whole.
                            If Mid$(Control.Tag, 1, 5) = xNode.Attributes("name").Value Then
                                ' The first Tag letter picks the treatment. L gives a tooltip on
                                ' the label, P gives a tooltip on the control found by Name among
                                ' Formulario's direct children, and letters other than those
                                ' tested here set Text.
                                If Mid$(Control.Tag, 1, 1).ToUpper = "T" Then
                                    ' Controles Text Button
                                    Dim btn As Button = CType(Formulario.Controls.Item(Control.Name), Button)
                                ElseIf Mid$(Control.Tag, 1, 1).ToUpper = "L" Then
                                    ' Controles Label
                                    Dim lbl As Label = CType(Control, Label)
                                    toolTip1.SetToolTip(lbl, xNode.Attributes("text").Value)
                                ElseIf Mid$(Control.Tag, 1, 1).ToUpper = "P" Then
                                    ' Controles Piture Button
                                    Dim pic As PictureBox = CType(Formulario.Controls.Item(Control.Name), PictureBox)
                                    ' A picture box nested inside a panel is not among
                                    ' Formulario's direct children, so the lookup by Name does not
                                    ' reach it.
                                    toolTip1.SetToolTip(pic, xNode.Attributes("text").Value)
                                Else
                                    Control.Text = xNode.Attributes("text").Value
                                End If
                            End If
                        Next
                    End If

                Next
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Funcoes.TelaAviso(Idiomas._OcorreuErro, Idiomas._OcorreuErro + vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Traduz somente os controles dentro de um PANEL.
    ''' </summary>
    Public Sub TraduzirTextosControles(ArquivoXML As String, Chave As String, Formulario As Form, Painel As Panel)
        If File.Exists(ArquivoXML) Then
            Try
                Dim toolTip1 As New ToolTip() With {
            .AutoPopDelay = 5000,
            .InitialDelay = 100,
            .ReshowDelay = 10,
            .ShowAlways = True,
            .IsBalloon = False
        }

                Dim xmlarquivo As New XmlDocument()
                xmlarquivo.Load(ArquivoXML)
                Dim xlmNoMenu As XmlNodeList
                xlmNoMenu = xmlarquivo.SelectNodes(Convert.ToString("/controls/") & Chave.ToLower + "/control")

                ' Only descendants of Painel are gathered, so controls elsewhere on the form are
                ' never touched even if their Tags match.
                Dim listaNomes As List(Of Control) = FindAllChildren(Painel)

                For Each xNode As XmlNode In xlmNoMenu
                    ' Controles do formulario 
                    For Each Control In listaNomes
                        ' The match uses the Tag's five-character prefix, as in
                        ' TraduzirTextosFormulario.
                        If Mid$(Control.Tag, 1, 5) = xNode.Attributes("name").Value Then
                            ' Controles do formulario 
                            Control.Text = xNode.Attributes("text").Value
                            ' Every match gets its Text first. Then a control whose Name starts
                            ' with btn, in any case, is set to AutoSize so the button grows to fit
                            ' the new caption. The Name test runs before the Tag test, so such a
                            ' control never gets the label tooltip. A btn-named control that is
                            ' not a Button makes the cast throw and ends the pass in the Catch.
                            If Mid$(Control.Name.ToLower, 1, 3) = "btn" Then
                                Dim btn As Button = CType(Control, Button)
                                btn.AutoSize = True
                            ElseIf Mid$(Control.Tag, 1, 1).ToUpper = "L" Then
                                ' Controles Label
                                Dim lbl As Label = CType(Control, Label)
                                ' Labels here show the translated text both as their caption and
                                ' as a hover tooltip, which helps when a long caption is clipped.
                                toolTip1.SetToolTip(lbl, xNode.Attributes("text").Value)
                            End If
                        End If
                    Next
                Next
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Funcoes.TelaAviso(Idiomas._OcorreuErro, Idiomas._OcorreuErro + vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Traduz cabeçalho de ListView.
    ''' </summary>
    Public Sub TraduzirTextosTree(ArquivoXML As String, Chave As String, Formulario As Form, Arvore As ListView)
        If File.Exists(ArquivoXML) Then
            Try
                Dim xmlarquivo As New XmlDocument()
                xmlarquivo.Load(ArquivoXML)
                Dim xlmNoMenu As XmlNodeList
                xlmNoMenu = xmlarquivo.SelectNodes(Convert.ToString("/controls/") & Chave.ToLower + "/control")
                For Each xNode As XmlNode In xlmNoMenu
                    ' Controles do formulario 
                    Dim i As Integer = 0
                    ' Each ColumnHeader is matched by the first five characters of its Tag, and
                    ' Text becomes the visible header caption.
                    For Each Column As ColumnHeader In Arvore.Columns
                        If Mid$(Column.Tag, 1, 5) = xNode.Attributes("name").Value Then
                            Column.Text = xNode.Attributes("text").Value
                        End If
                    Next
                Next
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Funcoes.TelaAviso(Idiomas._OcorreuErro, Idiomas._OcorreuErro + vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Traduz cabeçalho de ComboBox.
    ''' </summary>
    Public Sub TraduzirTextosCombo(ArquivoXML As String, Chave As String, Formulario As Form, Combo As ComboBox)
        If File.Exists(ArquivoXML) Then
            Try
                Dim xmlarquivo As New XmlDocument()
                xmlarquivo.Load(ArquivoXML)
                Dim xlmNoMenu As XmlNodeList
                xlmNoMenu = xmlarquivo.SelectNodes(Convert.ToString("/controls/") & Chave.ToLower + "/control")

                ' The combo is emptied before the nodes are read. An empty key leaves it empty,
                ' and an exception midway leaves only the entries added so far. A missing file
                ' leaves the old items in place, because this line is never reached.
                Combo.Items.Clear()

                For Each xNode As XmlNode In xlmNoMenu
                    ' Controles do formulario 
                    Dim i As Integer = 0
                    ' Only nodes whose name starts with C, in either case, become entries, in
                    ' document order. Each entry is built from the node's text, its name and
                    ' Nothing.
                    If Mid(xNode.Attributes("name").Value, 1, 1).ToUpper = "C" Then
                        Combo.Items.Add(New ComboTagLista(xNode.Attributes("text").Value, xNode.Attributes("name").Value, Nothing))
                    End If
                Next
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Funcoes.TelaAviso(Idiomas._OcorreuErro, Idiomas._OcorreuErro + vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Traduz textos do cabeçalho de DataGrid
    ''' </summary>
    Public Sub TraduzirTextosGrid(ArquivoXML As String, Chave As String, Formulario As Form, Grade As DataGridView)
        If File.Exists(ArquivoXML) Then
            Try
                Dim xmlarquivo As New XmlDocument()
                xmlarquivo.Load(ArquivoXML)
                Dim xlmNoMenu As XmlNodeList
                xlmNoMenu = xmlarquivo.SelectNodes(Convert.ToString("/controls/") & Chave.ToLower + "/control")
                For Each xNode As XmlNode In xlmNoMenu
                    ' Controles do formulario 
                    Dim i As Integer = 0
                    ' Grid columns are matched by the five-character prefix of their Tag, and
                    ' HeaderText receives the text while the column Name stays unchanged.
                    For Each Column As DataGridViewColumn In Grade.Columns
                        If Mid$(Column.Tag, 1, 5) = xNode.Attributes("name").Value Then
                            Column.HeaderText = xNode.Attributes("text").Value
                        End If
                    Next
                Next
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Funcoes.TelaAviso(Idiomas._OcorreuErro, Idiomas._OcorreuErro + vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Traduz menus de contexto utilizando um arquivo XML como base. 
    ''' </summary>
    Public Sub TraduzirMenuContexto(ArquivoXML As String, Chave As String, Formulario As Form, Menu As ContextMenuStrip)

        If File.Exists(ArquivoXML) Then
            Try

                Dim toolTip1 As New ToolTip() With {
           .AutoPopDelay = 5000,
           .InitialDelay = 100,
           .ReshowDelay = 10,
           .ShowAlways = True,
           .IsBalloon = False
       }

                Dim xmlarquivo As New XmlDocument()
                xmlarquivo.Load(ArquivoXML)
                Dim xlmNoMenu As XmlNodeList
                xlmNoMenu = xmlarquivo.SelectNodes(Convert.ToString("/controls/") & Chave.ToLower + "/control")

                Dim todosmenus As New List(Of ToolStripItem)
                Dim menues As New List(Of ToolStripItem)

                ' GetMenues flattens the menu tree, so items inside submenus are matched as well
                ' as the top-level entries.
                For Each item As ToolStripItem In Menu.Items
                    GetMenues(item, menues)
                Next

                For Each xNode As XmlNode In xlmNoMenu
                    For Each itens As ToolStripItem In menues
                        ' Each flattened item is matched by the five-character prefix of its Tag.
                        If Mid$(itens.Tag, 1, 5) = xNode.Attributes("name").Value Then
                            itens.Text = xNode.Attributes("text").Value
                        End If
                    Next
                Next
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Funcoes.TelaAviso(Idiomas._OcorreuErro, Idiomas._OcorreuErro + vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Traduz opções de toolstrip
    ''' </summary>
    Public Sub TraduzirMenuToolStrip(ArquivoXML As String, Chave As String, Formulario As Form, Menu As ToolStrip)
        If File.Exists(ArquivoXML) Then
            Try

                Dim toolTip1 As New ToolTip() With {
           .AutoPopDelay = 5000,
           .InitialDelay = 100,
           .ReshowDelay = 10,
           .ShowAlways = True,
           .IsBalloon = False
       }

                Dim xmlarquivo As New XmlDocument()
                xmlarquivo.Load(ArquivoXML)
                Dim xlmNoMenu As XmlNodeList
                xlmNoMenu = xmlarquivo.SelectNodes(Convert.ToString("/controls/") & Chave.ToLower + "/control")

                For Each xNode As XmlNode In xlmNoMenu
                    ' Only the ToolStrip's top-level Items are visited. Items inside its
                    ' drop-downs are not reached.
                    For Each itens As ToolStripItem In Menu.Items
                        If Mid$(itens.Tag, 1, 5) = xNode.Attributes("name").Value Then
                            itens.Text = xNode.Attributes("text").Value
                            ' The hover text is set to the same string as the caption, which keeps
                            ' image-only buttons readable.
                            itens.ToolTipText = itens.Text
                        End If
                    Next
                Next
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Funcoes.TelaAviso(Idiomas._OcorreuErro, Idiomas._OcorreuErro + vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Traduz opções de ToolStripDropDownButton
    ''' </summary>
    Public Sub TraduzirMenuToolStripDropDownButton(ArquivoXML As String, Chave As String, Formulario As Form, Menu As ToolStripDropDownButton)
        If File.Exists(ArquivoXML) Then
            Try

                Dim toolTip1 As New ToolTip() With {
           .AutoPopDelay = 5000,
           .InitialDelay = 100,
           .ReshowDelay = 10,
           .ShowAlways = True,
           .IsBalloon = False
       }

                Dim xmlarquivo As New XmlDocument()
                xmlarquivo.Load(ArquivoXML)
                Dim xlmNoMenu As XmlNodeList
                xlmNoMenu = xmlarquivo.SelectNodes(Convert.ToString("/controls/") & Chave.ToLower + "/control")

                For Each xNode As XmlNode In xlmNoMenu
                    For Each itens In Menu.DropDownItems
                        ' Only the button's direct DropDownItems are visited, and here the Tag is
                        ' compared in full rather than by its five-character prefix.
                        If itens.Tag = xNode.Attributes("name").Value Then
                            itens.Text = xNode.Attributes("text").Value
                        End If
                    Next
                Next
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Funcoes.TelaAviso(Idiomas._OcorreuErro, Idiomas._OcorreuErro + vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Retorna um texto informado no arquivo XML com tags isoladas para tradução.
    ''' </summary>
    Public Function TraduzirTextosInformado(ArquivoXML As String, Chave As String, Controle As String) As String
        ' The caller gets this empty string when the file is missing, no node matches or loading
        ' fails.
        Dim tit As String = ""
        If File.Exists(ArquivoXML) Then
            Try
                Dim xmlarquivo As New XmlDocument()
                xmlarquivo.Load(ArquivoXML)
                Dim xlmNoMenu As XmlNodeList
                xlmNoMenu = xmlarquivo.SelectNodes(Convert.ToString("/controls/") & Chave.ToLower + "/control")

                For Each xNode As XmlNode In xlmNoMenu
                    ' Controles do formulario 
                    Dim i As Integer = 0
                    ' The full name is matched ignoring case, and Exit For keeps the first
                    ' matching node when a key holds duplicates.
                    If xNode.Attributes("name").Value.ToUpper = Controle.ToUpper Then
                        tit = xNode.Attributes("text").Value
                        Exit For
                    End If

                Next
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                Funcoes.TelaAviso(Idiomas._OcorreuErro, Idiomas._OcorreuErro + vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
        Return tit
    End Function

    ''' <summary>
    ''' Localiza no menu de contexto os itens de menu para gerar o rotulo
    ''' para traduzir as opções corretamente
    ''' </summary>
    Public Sub GetMenues(Current As ToolStripItem, ByRef menues As List(Of ToolStripItem))
        ' Items are collected parent first, then their drop-down children depth first, so a menu A
        ' holding B and C yields A, B, C. Only ToolStripMenuItem entries are descended into, and
        ' other item types are added without their sub-items.
        menues.Add(Current)
        If TypeOf Current Is ToolStripMenuItem Then
            For Each entry As ToolStripItem In DirectCast(Current, ToolStripMenuItem).DropDownItems
                GetMenues(entry, menues)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Pesquisa valores dentro do arquivo XML com tags isoladas para tradução.
    ''' </summary>
    Public Function LerArquivoXML(ArquivoXML As String, Chave As String, Nome As String) As String
        Dim valor As String = ""
        If File.Exists(ArquivoXML) Then
            Try
                Dim xmlarquivo As New XmlDocument()
                xmlarquivo.Load(ArquivoXML)
                Dim xlmNoMenu As XmlNodeList
                ' Unlike the other lookups, Chave is used as given. XPath element names are
                ' case-sensitive, so "Login" and "login" select different elements.
                xlmNoMenu = xmlarquivo.SelectNodes(Convert.ToString("/controls/") & Chave + "/control")

                For Each xNode As XmlNode In xlmNoMenu
                    ' Controles do formulario 
                    If xNode.Attributes("name").Value.ToLower = Nome.ToLower Then
                        ' The first node whose name matches ignoring case is returned, and any
                        ' later duplicates are ignored.
                        valor = xNode.Attributes("text").Value
                        Exit For
                    End If
                Next
            Catch ex As Exception
                ErrorLogs.Logerrors(ex)
                ' The caller receives an empty string whenever loading or matching throws.
                valor = ""
                Funcoes.TelaAviso(Idiomas._OcorreuErro, Idiomas._OcorreuErro + vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
        Return valor
    End Function

    ''' <summary>
    ''' Localiza o idioma atual conforme arquivo de tradução
    ''' </summary>
    Public Function LocalizarIdioma(ArquivoXML As String, Optional opcao As String = "key") As String
        ' EN is returned when the file is missing, when no node under idioma is named opcao, or
        ' when loading fails before any match.
        Dim valor As String = "EN"
        If File.Exists(ArquivoXML) Then
            Try
                Dim xmlarquivo As New XmlDocument()
                xmlarquivo.Load(ArquivoXML)
                Dim xlmNoMenu As XmlNodeList
                ' The language entries always come from the fixed idioma key rather than from a
                ' caller-supplied key.
                xlmNoMenu = xmlarquivo.SelectNodes(Convert.ToString("/controls/idioma") & "/control")

                For Each xNode As XmlNode In xlmNoMenu
                    ' Controles do formulario 
                    If xNode.Attributes("name").Value.ToLower = opcao Then
                        ' There is no Exit For, so with several matching nodes the last one in
                        ' document order wins: nodes with texts PT then ES yield ES.
                        valor = xNode.Attributes("text").Value
                    End If
                Next
            Catch ex As Exception
                ' A failure after a match, such as a later node with no name attribute, returns
                ' that match rather than EN, because valor is not reset here.
                ErrorLogs.Logerrors(ex)
                Funcoes.TelaAviso(Idiomas._OcorreuErro, Idiomas._OcorreuErro + vbCrLf & ex.Message, False, True, "Ok", My.Resources.erro64x64, 314, 133)
            End Try
        End If
        Return valor
    End Function

End Module
