''' <summary>
''' Lets a user reorder the items of a ListViewExtended by dragging them within the same list.
''' LV_ItemDrag records the list and the first selected index, then starts the drag with the
''' selected-item collection as data. LV_DragEnter and LV_DragOver accept only that data format.
''' LV_DragOver also paints a red insertion marker beside the hovered item and switches a 100 ms
''' timer that scrolls the list while the pointer is near its top or bottom edge. LV_DragDrop clones
''' the dragged items into their new place, and LV_DragLeave repaints to erase the marker. All drag
''' state lives in module fields, so one drag is served at a time.
''' </summary>
Module MdlDragDrop
    Private LVhoverItem As ListViewItem
    Private LVtmrParam As ListViewExtended
    ''' <summary>
    ''' Index of the item last hovered in LV_DragOver, used to redraw the list only when the hovered
    ''' item changes.
    ''' </summary>
    Private savedLVHoverIndex As Integer
    ''' <summary>
    ''' Set by LV_DragOver: 0 near the top edge, 1 near the bottom edge; passed as wParam of the
    ''' scroll message.
    ''' </summary>
    Private scrollDirection As Integer
    ''' <summary>
    ''' Index of the first selected item at drag start. LV_DragOver draws the marker after items
    ''' with a higher index and before the others.
    ''' </summary>
    Private SelIndex As Integer
    ''' <summary>
    ''' Created once with the module. LV_DragOver sets its interval and enables it, and LV_ItemDrag
    ''' disables it once the drag ends.
    ''' </summary>
    Private WithEvents TmrLVScroll As New Timer

#Region "API Declarations"
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
#End Region

    Public Sub LV_DragDrop(ByVal lv As ListViewExtended, ByVal e As System.Windows.Forms.DragEventArgs)
        If lv.SelectedItems.Count = 0 Then Exit Sub

        Dim Pointt As Point
        Pointt = lv.PointToClient(New Point(e.X, e.Y))
        ' GetItemAt returns Nothing over empty space, and such a drop changes nothing.
        Dim DropTarget As ListViewItem = lv.GetItemAt(Pointt.X, Pointt.Y)
        Dim VType As View
        Dim i As Integer, iIndex As Integer

        If DropTarget IsNot Nothing Then
            iIndex = DropTarget.Index

            ' The selected items are copied first because removing them from the list also removes
            ' them from SelectedItems. The array is sized Count, which as an upper bound leaves
            ' one unused slot.
            Dim sel(lv.SelectedItems.Count) As ListViewItem
            For i = 0 To lv.SelectedItems.Count - 1
                sel(i) = lv.SelectedItems(i)
            Next

            ' The loop bound is evaluated once, so later changes to SelectedItems don't shorten
            ' the loop.
            For i = 0 To lv.SelectedItems.Count - 1
                With sel(i)
                    Dim NewIndex As Integer = iIndex
                    ' When the target is one of the dragged items, the list is repainted and the
                    ' whole drop ends, leaving later items where they are. Moving down adds 1
                    ' because removing the original shifts the clone back onto the target's slot.
                    ' With A B C D and A dropped on C, A' is inserted at 3 and A removed, giving B
                    ' C A' D. Moving up adds i to keep the block in order. With C and D dropped on
                    ' A, the result is C' D' A B.
                    Select Case NewIndex
                        Case .Index
                            lv.Invalidate()
                            Exit Sub
                        Case Is > .Index
                            NewIndex = NewIndex + 1
                        Case Else
                            NewIndex = NewIndex + i
                    End Select

                    Dim it As ListViewItem
                    it = CType(sel(i).Clone, ListViewItem)

                    ' In the two icon views the insert is made while the control is hidden and
                    ' temporarily in List view, and the original view is restored afterwards.
                    ' Details and List insert directly.
                    If lv.View = View.LargeIcon Or lv.View = View.SmallIcon Then
                        VType = lv.View
                        lv.Visible = False
                        lv.View = View.List
                        lv.Items.Insert(NewIndex, it)
                        lv.View = VType
                        lv.Visible = True
                    Else
                        lv.Items.Insert(NewIndex, it)
                    End If
                    ' The original is removed only after its clone is inserted, which the index
                    ' arithmetic above depends on.
                    lv.Items.Remove(sel(i))
                    lv.EnsureVisible(iIndex)
                    lv.Focus()
                End With
            Next
        End If
    End Sub
    ' ---------------------------------------------------------------------------------------
    ' ---------------------------------------------------------------------------------------
    Public Sub LV_DragEnter(ByVal e As System.Windows.Forms.DragEventArgs)
        Dim i As Integer
        ' Move is granted only for the collection type that LV_ItemDrag hands to DoDragDrop. Any
        ' other data leaves Effect as it was.
        For i = 0 To e.Data.GetFormats().Length - 1
            If e.Data.GetFormats()(i).Equals("System.Windows.Forms.ListView+SelectedListViewItemCollection") Then
                e.Effect = DragDropEffects.Move
            End If
        Next
    End Sub
    ' --------------------------------------------------------------------------------------
    ' --------------------------------------------------------------------------------------
    Public Sub LV_DragLeave(ByVal lv As ListViewExtended)
        ' Repaints the list so the marker drawn through CreateGraphics disappears.
        lv.Invalidate()
    End Sub
    ' -------------------------------------------------------------------------------------------
    ' -------------------------------------------------------------------------------------------
    Public Sub LV_DragOver(ByVal lv As ListViewExtended, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim Pointt As New Point(0, 0)

        TmrLVScroll.Interval = 100
        Pointt.X = e.X
        Pointt.Y = e.Y
        Pointt = lv.PointToClient(Pointt)
        LVhoverItem = lv.GetItemAt(Pointt.X, Pointt.Y)

        ' The edge bands are half the font height, using integer division. With a font height of
        ' 16, Y ≤ 8 scrolls up, Y ≥ ClientSize.Height − 8 scrolls down, and anywhere else stops
        ' the timer.
        If Pointt.Y <= (lv.Font.Height \ 2) Then
            scrollDirection = 0
            TmrLVScroll.Enabled = True
        ElseIf Pointt.Y >= lv.ClientSize.Height - (lv.Font.Height \ 2) Then
            scrollDirection = 1
            TmrLVScroll.Enabled = True
        Else
            TmrLVScroll.Enabled = False
        End If

        If e.Data.GetDataPresent("System.Windows.Forms.ListView+SelectedListViewItemCollection") Then e.Effect = DragDropEffects.Move
        Pointt.X = e.X
        Pointt.Y = e.Y
        Pointt = lv.PointToClient(Pointt)

        LVhoverItem = lv.GetItemAt(Pointt.X, Pointt.Y)

        ' The marker is painted straight onto the control and is not retained, so any repaint of
        ' the list erases it.
        Dim g As Graphics = lv.CreateGraphics()
        Dim c As Color = Color.Red
        Dim p As New Pen(c, 2)
        Dim sb As New SolidBrush(c)

        If LVhoverItem IsNot Nothing Then
            ' In Details and List view the marker is a horizontal line across the list with a
            ' triangle at each end. It sits below the hovered item when that item comes after
            ' SelIndex, matching the drop landing after the target, and above it otherwise.
            If lv.View = View.Details Or lv.View = View.List Then
                With LVhoverItem
                    If .Index > SelIndex Then
                        With .Bounds
                            g.DrawLine(p, New Point(.X, .Y + .Height), New Point(.X + lv.Bounds.Width, .Y + .Height))
                            g.FillPolygon(sb, New Point() {New Point(.X, .Y + .Height - 5), New Point(.X + 5, .Y + .Height), New Point(.X, .Y + .Height + 5)})
                            g.FillPolygon(sb, New Point() {New Point(lv.Bounds.Width - 4, .Y + .Height - 5), New Point(lv.Bounds.Width - 9, .Y + .Height), New Point(lv.Bounds.Width - 4, .Y + .Height + 5)})
                        End With
                    Else
                        With .Bounds
                            g.DrawLine(p, New Point(.X, .Y), New Point(.X + lv.Bounds.Width, .Y))
                            g.FillPolygon(sb, New Point() {New Point(.X, .Y - 5), New Point(.X + 5, .Y), New Point(.X, .Y + 5)})
                            g.FillPolygon(sb, New Point() {New Point(lv.Bounds.Width - 4, .Y - 5), New Point(lv.Bounds.Width - 9, .Y), New Point(lv.Bounds.Width - 4, .Y + 5)})
                        End With
                    End If
                End With
            Else
                ' In the icon views the marker is a vertical line with triangles at top and
                ' bottom, on the item's right edge when it comes after SelIndex and on its left
                ' edge otherwise.
                With LVhoverItem
                    If .Index > SelIndex Then
                        With .Bounds
                            g.DrawLine(p, New Point(.X + .Width, .Y), New Point(.X + .Width, .Y + .Height))
                            g.FillPolygon(sb, New Point() {New Point(.X + .Width - 5, .Y), New Point(.X + .Width + 5, .Y), New Point(.X + .Width, .Y + 5)})
                            g.FillPolygon(sb, New Point() {New Point(.X + .Width - 5, .Y + .Height), New Point(.X + .Width + 5, .Y + .Height), New Point(.X + .Width, .Y + .Height - 5)})
                        End With
                    Else
                        With .Bounds
                            g.DrawLine(p, New Point(.X, .Y), New Point(.X, .Y + .Height))
                            g.FillPolygon(sb, New Point() {New Point(.X - 5, .Y), New Point(.X + 5, .Y), New Point(.X, .Y + 5)})
                            g.FillPolygon(sb, New Point() {New Point(.X - 5, .Y + .Height), New Point(.X + 5, .Y + .Height), New Point(.X, .Y + .Height - 5)})
                        End With
                    End If
                End With
            End If
        End If
        ' Pen, brush and Graphics are created on every DragOver event, so they are disposed at
        ' once each time.
        sb.Dispose()
        p.Dispose()
        g.Dispose()

        If Not IsNothing(LVhoverItem) Then
            ' The BeginUpdate/EndUpdate pair redraws the list, clearing the marker of the previous
            ' item, but only when the hovered index changes.
            If savedLVHoverIndex <> LVhoverItem.Index Then
                lv.BeginUpdate()
                lv.EndUpdate()
                savedLVHoverIndex = LVhoverItem.Index
            End If
        End If
    End Sub
    ' -------------------------------------------------------------------------------------------
    ' -------------------------------------------------------------------------------------------
    Public Sub LV_ItemDrag(ByVal lv As ListViewExtended)
        ' Needs at least one selected item, or Item(0) throws. DoDragDrop returns only when the
        ' drag has ended, dropped or not, and the scroll timer stops with it.
        SelIndex = lv.SelectedIndices.Item(0)
        ' Stored for TmrTick, which has no other way to reach the list being dragged.
        LVtmrParam = lv
        lv.DoDragDrop(lv.SelectedItems, DragDropEffects.Move)
        TmrLVScroll.Enabled = False
    End Sub
    ' -------------------------------------------------------------------------------------------
    ' -------------------------------------------------------------------------------------------
    Private Sub ScrollControl(ByRef ctrl As Control, ByRef Direction As Integer)
        ' Sends message 277 to the control, with Direction from LV_DragOver as wParam and 0 as
        ' lParam.
        SendMessage(ctrl.Handle.ToInt32, 277, Direction, 0)
    End Sub
    ' -------------------------------------------------------------------------------------------
    ' -------------------------------------------------------------------------------------------
    Private Sub TmrTick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TmrLVScroll.Tick
        ' Fires every 100 ms while LV_DragOver keeps the timer enabled, scrolling the list stored
        ' by LV_ItemDrag in the last direction set.
        ScrollControl(LVtmrParam, scrollDirection)
    End Sub
End Module
