''' <summary>
''' Sorts ListView rows by comparing the text of one subitem column as a string, an integer or a
''' date. Assigning the same column again flips between ascending and descending, so repeated clicks
''' on one header toggle the order. When a ColumnModes array covers the current column, it overrides
''' Mode during each comparison.
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer

    Public Enum ComparerMode
        [String]
        [Integer]
        DateTime
    End Enum
    Private _column As Integer
    Public Property Column() As Integer
        Get
            Return _column
        End Get
        Set(Value As Integer)
            ' Example: Column is 2 and the order is Ascending; setting 2 again makes it
            ' Descending, and setting 3 leaves the order as it is. None is never changed here.
            If _column = Value Then
                If _order = SortOrder.Ascending Then
                    _order = SortOrder.Descending
                ElseIf _order = SortOrder.Descending Then
                    _order = SortOrder.Ascending
                End If
            End If

            _column = Value
        End Set
    End Property

    Private _order As SortOrder
    Public Property Order() As SortOrder
        Get
            Return _order
        End Get
        Set(Value As SortOrder)
            _order = Value
        End Set
    End Property

    Private _mode As ComparerMode
    Public Property Mode() As ComparerMode
        Get
            Return _mode
        End Get
        Set(Value As ComparerMode)
            _mode = Value
        End Set
    End Property

    Private _columnModes As ComparerMode()
    Public WriteOnly Property ColumnModes() As ComparerMode()
        Set(Value As ComparerMode())
            _columnModes = Value
        End Set
    End Property
    ''' <summary>
    ''' The fields are set directly, so this constructor does not trigger the toggle in Column.
    ''' </summary>
    Public Sub New(ByVal col As Integer, ByVal ord As SortOrder, ByVal cmod As ComparerMode)
        _column = col
        _order = ord
        _mode = cmod
    End Sub
    Public Sub New()
        _column = 0
        _order = SortOrder.Ascending
        _mode = ComparerMode.String
    End Sub
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' With None, every pair compares equal and the rows are not reordered.
        If _order = SortOrder.None Then Return 0

        Dim result As Integer = 0
        Dim itemx As ListViewItem = CType(x, ListViewItem)
        Dim itemy As ListViewItem = CType(y, ListViewItem)

        ' Column 1 is always compared as a string, whatever the array says. The chosen mode is
        ' stored in _mode, so columns beyond the array keep the last mode used.
        If _columnModes IsNot Nothing AndAlso _columnModes.Length > _column Then
            If Column = 1 Then
                _mode = ComparerMode.String
            Else
                _mode = _columnModes(_column)
            End If
        End If
        Select Case _mode
            Case ComparerMode.String
                result = [String].Compare(itemx.SubItems(_column).Text, itemy.SubItems(_column).Text)
            Case ComparerMode.Integer
                ' "9" sorts before "10" here, which string mode would reverse. Integer.Parse
                ' throws on non-numeric text, and that exception is not caught here.
                result = Integer.Parse(itemx.SubItems(_column).Text).CompareTo(Integer.Parse(itemy.SubItems(_column).Text))
            Case ComparerMode.DateTime
                ' DateTime.Parse reads the text using the current culture.
                result = DateTime.Compare(DateTime.Parse(itemx.SubItems(_column).Text), DateTime.Parse(itemy.SubItems(_column).Text))
        End Select
        ' Negating the result reverses the order, so with Descending "10" sorts before "9" in
        ' Integer mode.
        If _order = SortOrder.Descending Then result = -result

        Return result
    End Function
End Class
