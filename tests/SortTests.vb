''' <summary>Sorting a list by a ColHeader column (Sorters.LVSorts, LVItemSort).</summary>
Public Class SortTests

    ''' <summary>
    ''' Builds a ListView with one ColHeader column of the given sort type. Each row array gives the
    ''' item text, and an optional second element goes into the first sub-item's Tag, where the size
    ''' sort reads its number.
    ''' </summary>
    Private Function MakeList(ByVal TypeItm As ColHeader.TypeItms, ByVal ParamArray Rows()() As String) As ListView
        Dim lv As New ListView
        lv.Columns.Add(New ColHeader("Name", 100, HorizontalAlignment.Left, True, TypeItm))
        For Each r As String() In Rows
            Dim it As New ListViewItem(r(0))
            If r.Length > 1 Then it.SubItems(0).Tag = r(1)
            lv.Items.Add(it)
        Next
        Return lv
    End Function

    ''' <summary>
    ''' Joins the item texts in display order, so a result of "c,b,a" shows the order left by a
    ''' sort.
    ''' </summary>
    Private Function Texts(ByVal lv As ListView) As String
        Return String.Join(",", lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
    End Function

    <Fact>
    Public Sub TextColumnFlipsDirectionOnEachClick()
        ' EnableReverceList is shared state that other tests change, so it is set to 0 here. At 0,
        ' the first sort of a column gives descending order and the next sort of the same column
        ' gives ascending order.
        Sorters.EnableReverceList = 0
        Dim lv = MakeList(ColHeader.TypeItms.jSTR, {"b"}, {"c"}, {"a"})
        Sorters.LVSorts(lv, lv.Columns(0), 0)
        Assert.Equal("c,b,a", Texts(lv))
        Sorters.LVSorts(lv, lv.Columns(0), 0)
        Assert.Equal("a,b,c", Texts(lv))
    End Sub

    <Fact>
    Public Sub EnableReverceListKeepsTheStoredDirection()
        Dim lv = MakeList(ColHeader.TypeItms.jSTR, {"b"}, {"a"}, {"c"})
        ' At 1, the stored direction is kept, so two sorts in a row both give ascending order. The
        ' Finally sets the flag back so later tests see the flipping behaviour.
        Sorters.EnableReverceList = 1
        Try
            Sorters.LVSorts(lv, lv.Columns(0), 0)
            Assert.Equal("a,b,c", Texts(lv))
            Sorters.LVSorts(lv, lv.Columns(0), 0)
            Assert.Equal("a,b,c", Texts(lv))
        Finally
            Sorters.EnableReverceList = 0
        End Try
    End Sub

    <Fact>
    Public Sub SizeColumnSortsByTheTagNumbers()
        Dim items() As ListViewItem = {New ListViewItem("10 KB"), New ListViewItem("2 MB"), New ListViewItem("1 KB")}
        items(0).SubItems(0).Tag = "10240" : items(1).SubItems(0).Tag = "2097152" : items(2).SubItems(0).Tag = "1024"
        ' Sort type 2 compares the Tag strings as numbers. Ascending gives 1024, 10240, 2097152,
        ' which is 1 KB, 10 KB, 2 MB, and False gives the reverse.
        Sorters.LVItemSort(items, 0, True, 2)
        Assert.Equal({"1 KB", "10 KB", "2 MB"}, items.Select(Function(i) i.Text).ToArray)
        Sorters.LVItemSort(items, 0, False, 2)
        Assert.Equal({"2 MB", "10 KB", "1 KB"}, items.Select(Function(i) i.Text).ToArray)
    End Sub

    <Fact>
    Public Sub DateColumnSortsByDate()
        Dim items() As ListViewItem = {New ListViewItem("2020-03-01"), New ListViewItem("2019-12-31"), New ListViewItem("2020-01-15")}
        ' Sort type 3 orders by the dates in the item text, oldest first when ascending.
        Sorters.LVItemSort(items, 0, True, 3)
        Assert.Equal({"2019-12-31", "2020-01-15", "2020-03-01"}, items.Select(Function(i) i.Text).ToArray)
    End Sub
End Class
