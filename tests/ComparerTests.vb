Imports SyncSAV

''' <summary>ListViewItemComparer's modes and its order flips.</summary>
Public Class ComparerTests

    ''' <summary>
    ''' Builds a row whose subitems are the given texts in column order, with column 0 as the item
    ''' text.
    ''' </summary>
    Private Shared Function Item(ParamArray vvTexts() As String) As ListViewItem
        Return New ListViewItem(vvTexts)
    End Function

    <Fact>
    Public Sub ModesCompareAsTextNumberOrDate()
        Dim vvA = Item("x", "b", "10", "2026/01/02"), vvB = Item("x", "a", "9", "2025/12/31")
        ' Column 1 as text puts "b" after "a". Column 2 as Integer gives 10 > 9, but as text "10"
        ' < "9" because '1' sorts before '9'. Column 3 as dates puts 2026/01/02 after 2025/12/31.
        Assert.True(New ListViewItemComparer(1, SortOrder.Ascending, ListViewItemComparer.ComparerMode.String).Compare(vvA, vvB) > 0)
        Assert.True(New ListViewItemComparer(2, SortOrder.Ascending, ListViewItemComparer.ComparerMode.Integer).Compare(vvA, vvB) > 0)
        Assert.True(New ListViewItemComparer(2, SortOrder.Ascending, ListViewItemComparer.ComparerMode.String).Compare(vvA, vvB) < 0)
        Assert.True(New ListViewItemComparer(3, SortOrder.Ascending, ListViewItemComparer.ComparerMode.DateTime).Compare(vvA, vvB) > 0)
        ' SortOrder.None makes every pair compare equal, whatever the column holds.
        Assert.Equal(0, New ListViewItemComparer(1, SortOrder.None, ListViewItemComparer.ComparerMode.String).Compare(vvA, vvB))
    End Sub

    <Fact>
    Public Sub SettingTheSameColumnFlipsTheOrderAndColumnModesApply()
        Dim vvA = Item("2", "b", "10"), vvB = Item("10", "a", "9")
        Dim vvComparer As New ListViewItemComparer() With {
            .ColumnModes = {ListViewItemComparer.ComparerMode.Integer, ListViewItemComparer.ComparerMode.Integer}}
        ' Choosing a column starts ascending, and choosing the same column again flips to
        ' descending.
        vvComparer.Column = 1
        Assert.Equal(SortOrder.Ascending, vvComparer.Order)
        Assert.True(vvComparer.Compare(vvA, vvB) > 0)
        vvComparer.Column = 1
        Assert.Equal(SortOrder.Descending, vvComparer.Order)
        Assert.True(vvComparer.Compare(vvA, vvB) < 0)
        ' Column 0 is read as Integer through ColumnModes, so 2 < 10. The expected >0 and then <0
        ' match descending order followed by a flip to ascending.
        vvComparer.Column = 0
        Assert.True(vvComparer.Compare(vvA, vvB) > 0)
        vvComparer.Column = 0
        Assert.True(vvComparer.Compare(vvA, vvB) < 0)
    End Sub

End Class
