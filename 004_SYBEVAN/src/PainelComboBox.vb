' Wraps an inner ComboBox and a PictureBox in a panel-style user control, and exposes the combo's
' settings as pass-through properties so a form configures only the outer control. Selection flows
' one way: the inner ComboBox raises SelectedIndexChanged, the handler copies its index and item
' into cached fields, and then this control raises its own SelectedIndexChanged. The SelectedIndex
' and SelectedItem getters read those cached fields rather than the inner ComboBox.
Imports System
Imports System.ComponentModel
Imports System.Windows.Forms


Public Class PainelComboBox

    Public Event ComboboxSelectionChanged(ByVal NewIndex As Integer, ByVal NewText As String)

    Public Event SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

#Region "Propriedades adicionadas nesse projeto"


    ''' <summary>
    ''' ComboBoxDataSource Metódo de preenchimento do combobox.
    ''' </summary>
    ''' <value>O valor a Ser inserido nele agora como datasource</value>
    ''' <returns>O retorno do atuais items do combobox como datasource</returns>
    ''' <remarks>É preenchido o item da combobox como datasource</remarks>
    <Category("Data")> _
    <Bindable(True)> _
    <Browsable(True)> _
    <EditorBrowsable(EditorBrowsableState.Always)> _
    <AttributeProvider(GetType(IListSource))> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Public Overloads Property ComboBoxDataSource() As Object
        Get
            Return Me.ComboBox1.DataSource
        End Get
        Set(ByVal value As Object)
            ' Once a data source is set, WinForms rejects direct changes to Items, so
            ' SetComboboxItems and AddItems throw ArgumentException until this is set back to
            ' Nothing.
            Me.ComboBox1.DataSource = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the whole list in one AddRange call, and a Nothing array makes AddRange throw.
    ''' </summary>
    Public Sub SetComboboxItems(ByVal Newitems As String())
        ComboBox1.Items.Clear()
        ComboBox1.Items.AddRange(Newitems)
    End Sub

    Public Sub AddItems(ByVal yl() As String)
        Me.ComboBox1.Items.Clear()
        For Each item As String In yl
            Me.ComboBox1.Items.Add(item)
        Next
    End Sub

    ''' <summary>
    ''' Declared without a type, so it returns Object, holding the same inner text as ComboBoxText.
    ''' </summary>
    Public ReadOnly Property SelectedText()
        Get
            Return ComboBox1.Text
        End Get
    End Property

    Public Property Imagem() As Image
        Get
            Return PictureBox1.Image
        End Get
        Set(ByVal value As Image)
            PictureBox1.Image = value
        End Set
    End Property
    Public Property PainelBackColor As Color
        Get
            Return BackColor
        End Get
        Set(value As Color)
            Me.BackColor = value
            ' The panel and the inner ComboBox get the same colour, so the combo blends into the
            ' panel.
            Me.ComboBox1.BackColor = value
        End Set
    End Property

    Public Property BordaPainel As BorderStyle
        Get
            Return MyBase.BorderStyle
        End Get
        Set(value As BorderStyle)
            MyBase.BorderStyle = value
        End Set
    End Property


    Public Property ComboBoxSorted As Boolean
        Get
            Return ComboBox1.Sorted
        End Get
        Set(value As Boolean)
            ComboBox1.Sorted = value
        End Set
    End Property
    ''' <summary>
    ''' Typed as Integer and converted implicitly to and from the ComboBoxStyle enum, so callers
    ''' pass that enum's numeric value.
    ''' </summary>
    Public Property ComboBoxDropDownStyle As Integer
        Get
            Return ComboBox1.DropDownStyle
        End Get
        Set(value As Integer)
            ComboBox1.DropDownStyle = value
        End Set
    End Property

    ''' <summary>
    ''' Relies on Visual Basic's implicit conversion between String and the AutoCompleteSource enum
    ''' in both directions.
    ''' </summary>
    Public Property ComboBoxAutoCompleteSource As String
        Get
            Return ComboBox1.AutoCompleteSource
        End Get
        Set(value As String)
            ComboBox1.AutoCompleteSource = value
        End Set
    End Property
    Public Property ComboBoxText As String
        Get
            Return ComboBox1.Text
        End Get
        Set(value As String)
            ComboBox1.Text = value
        End Set
    End Property
    Public Property ComboBoxBackColor As Color
        Get
            Return ComboBox1.BackColor
        End Get
        Set(value As Color)
            ' Like PainelBackColor, this recolours the panel as well as the inner ComboBox, while
            ' the getter reads only the ComboBox.
            Me.BackColor = value
            ComboBox1.BackColor = value
        End Set
    End Property
    Public Property ComboBoxForeColor As Color
        Get
            Return ComboBox1.ForeColor
        End Get
        Set(value As Color)
            ComboBox1.ForeColor = value
        End Set
    End Property
    'Cria as propriedades do Combobox.
    Public Property SelectedIndex As Integer
        Get
            Return Me._selectedIndex
        End Get
        Set(ByVal value As Integer)
            ' The value is pushed to the inner ComboBox. Setting 0 on an empty list just records it
            ' and leaves the current selection as it is.
            Me._selectedIndex = value
            If value <> 0 OrElse Me.ComboBox1.Items.Count > 0 Then
                ' An index outside -1 to Items.Count - 1 makes the inner ComboBox throw
                ' ArgumentOutOfRangeException. A valid change fires the inner
                ' SelectedIndexChanged, which writes the index back here.
                Me.ComboBox1.SelectedIndex = value
            End If
        End Set
    End Property

    Public Property SelectedItem As Object
        Get
            ' Returns the item cached by the last inner selection change or by this setter, and
            ' the setter leaves the inner ComboBox selection as it is.
            Return Me._selectedItem
        End Get
        Set(ByVal value As Object)
            Me._selectedItem = value
        End Set
    End Property

    ''' <summary>
    ''' Live collection of the inner ComboBox, so edits through it change the list directly.
    ''' </summary>
    Public ReadOnly Property Items As ComboBox.ObjectCollection
        Get
            Return Me.ComboBox1.Items
        End Get
    End Property

    Private _selectedIndex As Integer
    Private _selectedItem As Object

    ''' <summary>
    ''' The index and item are cached before raising the event, so subscribers that read
    ''' SelectedIndex or SelectedItem already see the new selection, and the sender they get is the
    ''' inner ComboBox.
    ''' </summary>
    Private Sub UserControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.SelectedIndex = Me.ComboBox1.SelectedIndex
        Me.SelectedItem = Me.ComboBox1.SelectedItem
        RaiseEvent SelectedIndexChanged(sender, e)
    End Sub
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles ComboBox1.SelectedIndexChanged
        ' Runs for both user picks and programmatic changes of the inner selection.
        UserControl_SelectedIndexChanged(sender, e)
    End Sub
#End Region


End Class
