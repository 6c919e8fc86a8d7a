''' <summary>
''' Bubble sort of string keys into ascending (ordinal) order.
''' </summary>
Public Class C_String_Sort_ASC

    ''' <summary>
    ''' Sorts Keys in place; with MoveItems, Items(i) travels with Keys(i).
    ''' </summary>
    Public Sub Sort(ByVal Keys() As String, ByVal Items() As String, ByVal MoveItems As Boolean)

        Dim bSwapped As Boolean = True
        Dim iLast As Integer = Keys.GetUpperBound(0)

        Do While bSwapped
            bSwapped = False
            For iIndex As Integer = 0 To iLast - 1
                If String.CompareOrdinal(Keys(iIndex), Keys(iIndex + 1)) > 0 Then
                    Swap(Keys, iIndex)
                    If MoveItems Then Swap(Items, iIndex)
                    bSwapped = True
                End If
            Next
            iLast -= 1
        Loop

    End Sub

    Private Sub Swap(ByVal Values() As String, ByVal Index As Integer)
        Dim sTemp As String = Values(Index)
        Values(Index) = Values(Index + 1)
        Values(Index + 1) = sTemp
    End Sub

End Class
