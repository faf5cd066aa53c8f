' Stand-in for the GlacialComponents list control, which no registry serves: only the types and
' members the mail recipients screen uses, as a working Windows Forms list (a DataGridView) with
' text columns, a checkbox for columns with CheckBoxes, and single-row selection. Ticking a checkbox
' raises ItemChangedEvent with ChangedType SubItemChanged (1) and that row's item.
Imports System.Collections.ObjectModel

''' <summary>
''' GlacialList owns one DataGridView, and its two collections keep it in step: Columns.AddRange
''' appends one read-only grid column per GLColumn, while adding to Items inserts a row whose Tag
''' holds the GLItem, and clearing Items clears the rows. Columns must be added before items,
''' because each sub-item's value is picked by the column at its position, a tick for a checkbox
''' column and text otherwise. SelectedItems and the checkbox click both read items back through the
''' row Tags.
''' </summary>
Public Enum GLActivatedEmbeddedTypes
    None = 0
End Enum

Public Enum GLControlStyles
    Normal = 0
End Enum

Public Enum GLGridLines
    gridBoth = 0
End Enum

Public Enum GLGridLineStyles
    gridSolid = 0
End Enum

Public Enum GLGridTypes
    gridOnExists = 0
End Enum

Public Enum SortTypes
    InsertionSort = 0
End Enum

Public Enum ChangedTypes
    GeneralChanged = 0
    SubItemChanged = 1
End Enum

Public Class ChangedEventArgs
    Inherits EventArgs

    Public Sub New(ByVal changedType As ChangedTypes, ByVal item As GLItem)
        Me.ChangedType = changedType
        Me.Item = item
    End Sub

    Public ReadOnly Property ChangedType() As ChangedTypes
    Public ReadOnly Property Item() As GLItem
End Class

Public Delegate Sub ChangedEventHandler(ByVal source As Object, ByVal e As ChangedEventArgs)

Public Class GLColumn
    Public Property ActivatedEmbeddedType() As GLActivatedEmbeddedTypes
    Public Property CheckBoxes() As Boolean
    Public Property ImageIndex() As Integer
    Public Property Name() As String
    Public Property NumericSort() As Boolean
    Public Property Text() As String
    Public Property TextAlignment() As ContentAlignment
    Public Property Width() As Integer
End Class

Public Class GLSubItem
    Public Property Text() As String = ""
    Public Property Checked() As Boolean
End Class

Public Class GLItem
    Public ReadOnly Property SubItems() As New Collection(Of GLSubItem)
    Public Property Tag() As Object
End Class

Public Class GLColumnCollection
    Inherits Collection(Of GLColumn)
    Private ReadOnly owner As GlacialList

    Friend Sub New(ByVal owner As GlacialList)
        Me.owner = owner
    End Sub

    Public Sub AddRange(ByVal columns() As GLColumn)
        For Each column As GLColumn In columns
            Add(column)
            Dim gridColumn As DataGridViewColumn
            If column.CheckBoxes Then gridColumn = New DataGridViewCheckBoxColumn Else gridColumn = New DataGridViewTextBoxColumn
            gridColumn.HeaderText = column.Text
            gridColumn.Width = column.Width
            gridColumn.ReadOnly = True
            owner.Grid.Columns.Add(gridColumn)
        Next
    End Sub
End Class

Public Class GLItemCollection
    Inherits Collection(Of GLItem)
    Private ReadOnly owner As GlacialList

    Friend Sub New(ByVal owner As GlacialList)
        Me.owner = owner
    End Sub

    Protected Overrides Sub ClearItems()
        MyBase.ClearItems()
        owner.Grid.Rows.Clear()
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As GLItem)
        MyBase.InsertItem(index, item)
        Dim values As New List(Of Object)
        For Each subItem As GLSubItem In item.SubItems
            If owner.Columns(values.Count).CheckBoxes Then values.Add(subItem.Checked) Else values.Add(subItem.Text)
        Next
        owner.Grid.Rows.Insert(index, values.ToArray())
        owner.Grid.Rows(index).Tag = item
        owner.Grid.ClearSelection()
    End Sub
End Class

Public Class GlacialList
    Inherits UserControl

    Friend ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False,
        .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .MultiSelect = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect}

    Public Event ItemChangedEvent As ChangedEventHandler

    Public Sub New()
        Columns = New GLColumnCollection(Me)
        Items = New GLItemCollection(Me)
        Controls.Add(Grid)
        AddHandler Grid.CellContentClick, AddressOf CellContentClick
    End Sub

    Public ReadOnly Property Columns() As GLColumnCollection
    Public ReadOnly Property Items() As GLItemCollection

    Public ReadOnly Property SelectedItems() As ArrayList
        Get
            Dim selected As New ArrayList
            For Each row As DataGridViewRow In Grid.SelectedRows
                selected.Add(row.Tag)
            Next
            Return selected
        End Get
    End Property

    Public Property AllowMultiselect() As Boolean
        Get
            Return Grid.MultiSelect
        End Get
        Set(ByVal value As Boolean)
            Grid.MultiSelect = value
        End Set
    End Property

    Public Property AllowColumnResize() As Boolean
    Public Property AlternateBackground() As Color
    Public Property AlternatingColors() As Boolean
    Public Property AutoHeight() As Boolean
    Public Property BackgroundStretchToFit() As Boolean
    Public Property ControlStyle() As GLControlStyles
    Public Property FullRowSelect() As Boolean
    Public Property GridColor() As Color
    Public Property GridLines() As GLGridLines
    Public Property GridLineStyle() As GLGridLineStyles
    Public Property GridTypes() As GLGridTypes
    Public Property HeaderHeight() As Integer
    Public Property HeaderVisible() As Boolean
    Public Property HeaderWordWrap() As Boolean
    Public Property HotColumnTracking() As Boolean
    Public Property HotItemTracking() As Boolean
    Public Property HotTrackingColor() As Color
    Public Property HoverEvents() As Boolean
    Public Property HoverTime() As Integer
    Public Property ImageList() As ImageList
    Public Property ItemHeight() As Integer
    Public Property ItemWordWrap() As Boolean
    Public Property Selectable() As Boolean
    Public Property SelectedTextColor() As Color
    Public Property SelectionColor() As Color
    Public Property ShowBorder() As Boolean
    Public Property ShowFocusRect() As Boolean
    Public Property SortType() As SortTypes
    Public Property SuperFlatHeaderColor() As Color

    Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
        MyBase.OnBackColorChanged(e)
        Grid.BackgroundColor = BackColor
    End Sub

    ''' <summary>
    ''' A click on a checkbox ticks or clears it; the change is raised once the click is over, so
    ''' that a handler may refill the list.
    ''' </summary>
    Private Sub CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 OrElse Not Columns(e.ColumnIndex).CheckBoxes Then Exit Sub
        Dim item As GLItem = Grid.Rows(e.RowIndex).Tag
        Dim subItem As GLSubItem = item.SubItems(e.ColumnIndex)
        subItem.Checked = Not subItem.Checked
        Grid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = subItem.Checked
        BeginInvoke(New MethodInvoker(Sub() RaiseEvent ItemChangedEvent(Me, New ChangedEventArgs(ChangedTypes.SubItemChanged, item))))
    End Sub
End Class
