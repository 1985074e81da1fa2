' Sorts ListView rows by one column using SortWrapper and its SortComparer. Rows are wrapped with
' the column index, sorted in an ArrayList, then unwrapped in order. LVItemSort does this on a
' detached array and hands back a new one. LVSorts reorders a ListView in place, using the
' direction and type code stored on the clicked header.
Imports WindowsApplication1.SortWrapper
Imports WindowsApplication1.HeaderColumn
Imports System

Module Sorters



    ''' <summary>
    ''' When nonzero, LVSorts keeps the header's current direction instead of toggling it, so a list
    ''' can be re-sorted without being reversed.
    ''' </summary>
    Public EnableReverceList As Integer = 0


    ''' <summary>
    ''' Replaces the caller's array with a new sorted one; by default it sorts ascending as text
    ''' (type 1). An empty input gives an empty result, since ItemsSort(-1) has no slots.
    ''' </summary>
    Public Sub LVItemSort(ByRef LvItemName() As ListViewItem, ByVal Column As Integer, Optional ByVal ascD As Boolean = True, Optional ByVal TypeD As Integer = 1)

        Dim o As Integer
        o = LvItemName.Length


        Dim SortForm_a = New ArrayList
        Dim s2, sa2 As Integer
        For s2 = 0 To o - 1


            SortForm_a.Add(New SortWrapper(LvItemName(s2), Column))
        Next s2

        ' ArrayList.Sort is not stable, so rows that compare equal may change their relative
        ' order.
        SortForm_a.Sort(0, SortForm_a.Count, New SortComparer(ascD, TypeD))

        Dim ItemsSort(o - 1) As ListViewItem

        For sa2 = 0 To o - 1
            ItemsSort(sa2) = CType(SortForm_a(sa2), SortWrapper).sortItem
        Next sa2
        LvItemName = ItemsSort

    End Sub


    ''' <summary>
    ''' The header must be a ColHeader, otherwise DirectCast throws; its ascending flag flips on
    ''' each call unless EnableReverceList is set.
    ''' </summary>
    Public Sub LVSorts(ByVal LvName As ListView, ByVal ColumnObj As ColumnHeader, ByVal Column As Integer)
        Dim ColumnObjr As ColHeader
        ColumnObjr = DirectCast(ColumnObj, ColHeader)


        If EnableReverceList = 0 Then
            ColumnObjr.ascending = Not (ColumnObjr.ascending)
        End If

        Dim count As Integer
        Dim ItemIndex As Integer
        count = LvName.Items.Count

        LvName.BeginUpdate()

        Dim SortForm_a = New ArrayList
        Dim s2, sa2 As Integer
        For s2 = 0 To count - 1


            SortForm_a.Add(New SortWrapper(LvName.Items(s2), Column))
        Next s2

        SortForm_a.Sort(0, SortForm_a.Count, New SortComparer(ColumnObjr.ascending, ColumnObjr.TypeItm))

        ' Items are removed and re-added in sorted order, while BeginUpdate holds repainting until
        ' EndUpdate.
        LvName.Items.Clear()
        For sa2 = 0 To count - 1
            LvName.Items.Add(CType(SortForm_a(sa2), SortWrapper).sortItem)
        Next sa2

        LvName.EndUpdate()

    End Sub

End Module
