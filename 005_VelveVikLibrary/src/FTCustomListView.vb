Namespace Global.VelveVik.Controls
    ''' <summary>
    ''' Owner-drawn details list of the updates log: every cell shows the image of SmallImageList
    ''' named by its key (the item's ImageKey for the first column, the sub-item's Tag for the
    ''' others) before its text, and SortByColumn sorts by text, or by date where both cells hold
    ''' one.
    ''' </summary>
    Public Class FTCustomListView
        Inherits System.Windows.Forms.ListView

        ''' <summary>
        ''' Orders rows for SortByColumn by one column's cell text. A row without that column counts
        ''' as empty text, and Increase False reverses the order.
        ''' </summary>
        Private Class ColumnSorter
            Implements System.Collections.IComparer
            Public Column As Integer
            Public Increase As Boolean

            Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
                Dim a As String = CellText(DirectCast(x, ListViewItem), Column)
                Dim b As String = CellText(DirectCast(y, ListViewItem), Column)
                Dim dA, dB As Date
                Dim result As Integer
                ' Both cells must parse. For example, "3/1/2024" and "10/1/2024" compare as dates
                ' and 3/1 comes first, while as text "10/1/2024" would come first.
                If Date.TryParse(a, dA) AndAlso Date.TryParse(b, dB) Then
                    result = Date.Compare(dA, dB)
                Else
                    result = String.Compare(a, b, StringComparison.CurrentCultureIgnoreCase)
                End If
                Return IIf(Increase, result, -result)
            End Function

            Private Shared Function CellText(ByVal item As ListViewItem, ByVal column As Integer) As String
                If column < item.SubItems.Count Then Return item.SubItems(column).Text
                Return ""
            End Function
        End Class

        Public Sub SortByColumn(ByVal column As Integer, ByVal increase As Boolean)
            ' Each call installs a new sorter, so the column and direction replace those of any
            ' earlier call before the items are reordered.
            Me.ListViewItemSorter = New ColumnSorter With {.Column = column, .Increase = increase}
            Me.Sort()
        End Sub

        Protected Overrides Sub OnDrawColumnHeader(ByVal e As DrawListViewColumnHeaderEventArgs)
            e.DrawDefault = True
            MyBase.OnDrawColumnHeader(e)
        End Sub

        Protected Overrides Sub OnDrawItem(ByVal e As DrawListViewItemEventArgs)
            ' In Details view every cell, the first column included, is painted by OnDrawSubItem.
            ' Other views keep the default drawing.
            e.DrawDefault = (Me.View <> View.Details)
            MyBase.OnDrawItem(e)
        End Sub

        Protected Overrides Sub OnDrawSubItem(ByVal e As DrawListViewSubItemEventArgs)
            Dim selected As Boolean = e.Item.Selected
            Dim bounds As Rectangle = e.Bounds
            ' The background is filled first so that the image and text draw over it.
            e.Graphics.FillRectangle(IIf(selected, SystemBrushes.Highlight, SystemBrushes.Window), bounds)

            Dim key As String = IIf(e.ColumnIndex = 0, e.Item.ImageKey, CStr(e.SubItem.Tag))
            If Me.SmallImageList IsNot Nothing AndAlso Not String.IsNullOrEmpty(key) AndAlso Me.SmallImageList.Images.ContainsKey(key) Then
                ' The image is centered vertically. A 16-pixel image in a 20-pixel row starts 2
                ' pixels below the top.
                e.Graphics.DrawImage(Me.SmallImageList.Images(key), bounds.Left + 1, bounds.Top + (bounds.Height - Me.SmallImageList.ImageSize.Height) \ 2)
                ' The text starts after the image plus a 2-pixel gap. Math.Max stops the width
                ' going negative, so a 10-pixel column with a 16-pixel image gets width 0.
                bounds = New Rectangle(bounds.Left + Me.SmallImageList.ImageSize.Width + 2, bounds.Top, Math.Max(0, bounds.Width - Me.SmallImageList.ImageSize.Width - 2), bounds.Height)
            End If
            ' Text stays on one line and ends in an ellipsis when it does not fit.
            TextRenderer.DrawText(e.Graphics, e.SubItem.Text, Me.Font, bounds, IIf(selected, SystemColors.HighlightText, SystemColors.WindowText), _
                                  TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.SingleLine)
        End Sub
    End Class
End Namespace
