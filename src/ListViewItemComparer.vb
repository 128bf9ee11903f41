''' <summary>
''' Orders ListViewItems by the text of one subitem column, so a ListView can use it as its sorter.
''' The column's mode (string, integer or date) comes from ColumnModes when that array covers the
''' column, else from Mode. Order sets the direction. Assigning Column the value it already holds
''' flips between Ascending and Descending, so clicking the same header again reverses the sort.
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer
    Private _column As Integer
    Private _order As SortOrder
    Private _mode As ComparerMode
    Private _columnModes() As ComparerMode

    Public Enum ComparerMode
        [String]
        [Integer]
        DateTime
    End Enum

    Public Property [Column]() As Integer
        Get
            Return _column
        End Get
        Set(ByVal Value As Integer)
            ' Only Ascending and Descending flip here; None stays None. Moving to a different
            ' column keeps the current order.
            If _column = Value Then
                'If this was sorted earlier, flip the sort order.
                If _order = SortOrder.Ascending Then
                    _order = SortOrder.Descending
                ElseIf _order = SortOrder.Descending Then
                    _order = SortOrder.Ascending
                End If
            End If
            _column = Value
        End Set
    End Property

    Public Property [Order]() As SortOrder
        Get
            Return _order
        End Get
        Set(ByVal Value As SortOrder)
            _order = Value
        End Set
    End Property

    Public Property [Mode]() As ComparerMode
        Get
            Return _mode
        End Get
        Set(ByVal Value As ComparerMode)
            _mode = Value
        End Set
    End Property

    Public WriteOnly Property [ColumnModes]() As ComparerMode()
        Set(ByVal value() As ComparerMode)
            _columnModes = value
        End Set
    End Property

    Public Sub New(ByVal col As Integer, ByVal ord As SortOrder, ByVal cmod As ComparerMode)
        Me._column = col
        Me._order = ord
        Me._mode = cmod
    End Sub

    Public Sub New()
        Me._column = 0
        Me._order = SortOrder.Ascending
        Me._mode = ComparerMode.[String]
    End Sub

    Public Function [Compare](ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        'If the sort order is none, don't compare.
        If _order = SortOrder.None Then Return 0

        Dim result As Integer = 0
        Dim item_x As ListViewItem = CType(x, ListViewItem)
        Dim item_y As ListViewItem = CType(y, ListViewItem)

        'If defined, sort this column by its specified mode.
        If _columnModes IsNot Nothing AndAlso _columnModes.Length > _column Then _mode = _columnModes(_column)
        Select Case _mode
            Case ComparerMode.[String]
                result = [String].Compare(item_x.SubItems([Column]).Text, item_y.SubItems([Column]).Text)
            Case ComparerMode.[Integer]
                ' Text "10" sorts before "9" as a string but after it as an integer. Integer.Parse
                ' throws on text that is not a whole number.
                result = Integer.Parse(item_x.SubItems([Column]).Text).CompareTo(Integer.Parse(item_y.SubItems([Column]).Text))
            Case ComparerMode.DateTime
                ' DateTime.Parse reads the text by the current culture and throws when it is not a
                ' date.
                result = DateTime.Compare(DateTime.Parse(item_x.SubItems([Column]).Text), DateTime.Parse(item_y.SubItems([Column]).Text))
        End Select

        ' Negating the result reverses every comparison for descending order.
        If _order = SortOrder.Descending Then result = -result
        Return result
    End Function
End Class
