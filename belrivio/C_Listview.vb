' Helpers that act on a WinForms ListView passed in by the caller: checking, unchecking, selecting
' and deselecting items, moving one selected item up or down, and sizing one column to fill the
' width the others leave. The class keeps no state, so each method works only on the ListView it
' is given. Bulk changes sit between BeginUpdate and EndUpdate so the control repaints once
' instead of once per item.
Option Strict On
Imports System.Windows.Forms

Public Class C_Listview
    Public Sub CheckAll(ByRef CLView As ListView, Optional ByVal SoundBeep As Boolean = True)
        ' An empty list has nothing to check, so the only effect is a beep when SoundBeep is True.
        If CLView.Items.Count > 0 Then
            ' BeginUpdate must be paired with the EndUpdate below, or the control would stay
            ' frozen against repainting.
            CLView.BeginUpdate()
            For Each LIItem As ListViewItem In CLView.Items
                LIItem.Checked = True
            Next
            CLView.EndUpdate()
        Else
            If SoundBeep = True Then
                Beep()
            End If
        End If
    End Sub
    Public Sub UncheckAll(ByRef CLView As ListView, Optional ByVal SoundBeep As Boolean = True)
        If CLView.Items.Count > 0 Then
            CLView.BeginUpdate()
            For Each LIItem As ListViewItem In CLView.Items
                LIItem.Checked = False
            Next
            CLView.EndUpdate()
        Else
            If SoundBeep = True Then
                Beep()
            End If
        End If
    End Sub
    Public Sub SelectAll(ByRef LView As ListView)
        LView.BeginUpdate()
        For Each LVIItem As ListViewItem In LView.Items
            LVIItem.Selected = True
        Next
        LView.EndUpdate()
    End Sub
    Public Sub UnselectAll(ByRef LView As ListView)
        LView.BeginUpdate()
        For Each LVIItem As ListViewItem In LView.SelectedItems
            LVIItem.Selected = False
        Next
        LView.EndUpdate()
    End Sub
    ''' <summary>
    ''' Returns True only when exactly one item is selected and it is not already at the end it
    ''' would move past; otherwise the list is left unchanged.
    ''' </summary>
    Public Function MoveItem(ByRef LView As ListView, ByVal MoveUp As Boolean) As Boolean
        If LView.SelectedItems.Count > 0 Then
            If LView.SelectedItems.Count = 1 Then
                ' RelIndex stays 0 when the item cannot move, and becomes 1 or -1 as the shift to
                ' apply.
                Dim RelIndex As Integer = 0
                Dim RelActIndex As Integer = LView.SelectedIndices(0)
                If MoveUp = False Then
                    If RelActIndex < LView.Items.Count - 1 Then
                        RelIndex = 1
                    End If
                Else
                    If MoveUp = True Then
                        If RelActIndex > 0 Then
                            RelIndex = -1
                        End If
                    End If
                End If
                Select Case RelIndex
                    Case 0
                        Return False
                    Case Else
                        ' The item is held before removal so the same object can be reinserted;
                        ' moving up from index 2 removes it there and inserts it at 2 + -1 = 1.
                        Dim SelectedItem As ListViewItem = LView.SelectedItems(0)
                        LView.BeginUpdate()
                        LView.Items.RemoveAt(RelActIndex)
                        LView.Items.Insert(RelActIndex + RelIndex, SelectedItem)
                        LView.EndUpdate()
                        Return True
                End Select
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function
    Public Sub ResizeColumn(ByRef LView As ListView, ByVal ResizedColumn As Integer)
        Dim recalcTotalSpace As Integer = 0
        With LView
            For colCount As Integer = 0 To .Columns.Count - 1
                If colCount <> ResizedColumn Then
                   recalcTotalSpace +=  .Columns(colCount).Width
                End If
            Next
            ' ResizedColumn must be a valid column index; a width of 500 with other columns of 100
            ' and 150 gives 500 - 250 - 22 = 228.
            .Columns(ResizedColumn).Width = .Width - recalcTotalSpace - 22
        End With
    End Sub
End Class
