' Pairs a ListView row with the column to sort on, and supplies the IComparer that orders these
' pairs for ArrayList.Sort. The comparer reads each row's subitem text and Tag for that column.
' Its type code picks date, numeric or plain string ordering, and the sign is flipped for
' descending order. Runtime errors during a comparison fall back to comparing the texts.
Imports System.Collections

Public Class SortWrapper
    Friend sortItem As ListViewItem
    Friend sortColumn As Integer

    Public Sub New(ByVal Item As ListViewItem, ByVal iColumn As Integer)
        sortItem = Item
        sortColumn = iColumn
    End Sub

    ''' <summary>
    ''' Throws if sortColumn is past the item's subitem count.
    ''' </summary>
    Public ReadOnly Property Text() As String
        Get
            Return sortItem.SubItems(sortColumn).Text
        End Get
    End Property

    ''' <summary>
    ''' Type code 3 compares dates, 2 compares numbers with Tag overrides, and 1 or any other value
    ''' uses String.CompareTo on the texts.
    ''' </summary>
    Public Class SortComparer
        Implements IComparer

        Private ascending As Boolean
        Private TypeItm As Integer

        Public Sub New(ByVal asc As Boolean, ByVal type As Integer)
            ascending = asc
            TypeItm = type
        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            On Error GoTo nullException
            Dim sX As SortWrapper = DirectCast(x, SortWrapper)
            Dim sY As SortWrapper = DirectCast(y, SortWrapper)
            Dim valueTag1 As String
            Dim valueTag2 As String
            Dim sTextColumnX As String = sX.sortItem.SubItems(sX.sortColumn).Text
            Dim sTextColumnY As String = sY.sortItem.SubItems(sY.sortColumn).Text
            valueTag1 = CStr(sX.sortItem.SubItems.Item(sX.sortColumn).Tag)
            valueTag2 = CStr(sY.sortItem.SubItems.Item(sY.sortColumn).Tag)

            ' Texts longer than 200 characters are cut to their first 5 before parsing or
            ' comparing.
            If Len(sTextColumnX) > 200 Then
                sTextColumnX = Mid(sTextColumnX, 1, 5)
            End If
            If Len(sTextColumnY) > 200 Then
                sTextColumnY = Mid(sTextColumnY, 1, 5)
            End If

            Dim CR1, CR2 As Integer
            ' Val takes the leading number, so "128 KB" gives 128 and "abc" gives 0; if CInt
            ' overflows, the error lands in nullException.
            CR1 = CInt(Val(sTextColumnX))
            CR2 = CInt(Val(sTextColumnY))

            Select Case TypeItm

                Case 3
                    ' CDate throws on text that is not a date, which also sends the pair to the
                    ' text fallback.
                    Return (CDate(sTextColumnX).CompareTo(CDate(sTextColumnY)) * IIf(ascending, 1, -1))
                Case 2
                    ' Two "str" tags mean both rows hold plain text; comparing a Nothing tag with
                    ' "str" gives False rather than an error.
                    If CStr(valueTag1) = "str" And CStr(valueTag2) = "str" Then
                        Return (sTextColumnX.CompareTo(sTextColumnY) * IIf(ascending, 1, -1))
                    Else
                        ' A "folder" tag forces -1, so folders sort before any non-negative value
                        ' in ascending order; a Nothing tag makes ToLower raise, which hands the
                        ' pair to the text fallback.
                        If CStr(valueTag1.ToLower) = "folder" Then CR1 = -1
                        If CStr(valueTag2.ToLower) = "folder" Then CR2 = -1
                        ' When both tags parse as positive numbers they replace the displayed
                        ' values; for example, tags "2048" and "512" give 1 in ascending order
                        ' whatever the texts read.
                        If Val(valueTag1) > 0 And Val(valueTag2) > 0 Then
                            CR1 = CInt(Val(valueTag1)) : CR2 = CInt(Val(valueTag2))
                        End If

                        If CR1 > CR2 Then
                            Return 1 * IIf(ascending, 1, -1)
                        Else
                            If CR1 = CR2 Then
                                Return 0 * IIf(ascending, 1, -1)
                            Else

                                Return -1 * IIf(ascending, 1, -1)

                            End If
                        End If
                    End If

                Case 1
                    Return (sTextColumnX.CompareTo(sTextColumnY) * IIf(ascending, 1, -1))
                Case Else
                    Return (sTextColumnX.CompareTo(sTextColumnY) * IIf(ascending, 1, -1))
            End Select

nullException:
            ' Resume Next stops a second error from escaping the comparer; when sTextColumnY is
            ' Nothing, no Return runs and the comparison yields 0.
            On Error Resume Next
            If sTextColumnY IsNot Nothing Then
                Return (sTextColumnX.CompareTo(sTextColumnY) * IIf(ascending, 1, -1))
            Else
            End If
        End Function

    End Class


End Class
