' A small working replacement for the vbAccelerator list bar control (vbAccelerator.Components.ListBarControl),
' an outside control library that no registry serves. Only the members that Smerfetka calls are here.
' It paints each group's header in the group's BackColor, the selected group's items under its header,
' and raises ItemClicked for a click on an item.
Namespace vbAccelerator.Components.ListBarControl

    Public Enum ListBarDrawStyle
        ListBarDrawStyleOfficeXP
    End Enum

    Public Class ListBarItem
        Public Property Caption As String
        Public Property Tag As Object
    End Class

    Public Class ListBarItemCollection
        Inherits List(Of ListBarItem)

        Public Overloads Function Add(ByVal caption As String) As ListBarItem
            Dim item As New ListBarItem With {.Caption = caption}
            MyBase.Add(item)
            Return item
        End Function

        Public Overloads Sub Sort()
            MyBase.Sort(Function(a, b) String.Compare(a.Caption, b.Caption, StringComparison.CurrentCulture))
        End Sub
    End Class

    Public Class ListBarGroup
        Public Property Caption As String
        Public Property BackColor As Color = SystemColors.Control
        Public ReadOnly Property Items As New ListBarItemCollection
    End Class

    Public Class ListBarGroupCollection
        Inherits List(Of ListBarGroup)

        Public Overloads Function Add(ByVal caption As String) As ListBarGroup
            Dim group As New ListBarGroup With {.Caption = caption}
            MyBase.Add(group)
            Return group
        End Function
    End Class

    Public Class ItemClickedEventArgs
        Inherits EventArgs

        Public ReadOnly Property Item As ListBarItem

        Public Sub New(ByVal item As ListBarItem)
            Me.Item = item
        End Sub
    End Class

    Public Class VSNetListBar
        Inherits UserControl

        Private Const RowHeight As Integer = 20
        Private selectedGroup As Integer

        Public Event ItemClicked(ByVal sender As Object, ByVal e As ItemClickedEventArgs)

        Public ReadOnly Property Groups As New ListBarGroupCollection
        ''' <summary>
        ''' This stub only stores AllowDragGroups, AllowDragItems, DrawStyle, both image lists and
        ''' ToolTip, and nothing reads them. No dragging and no item icons appear, unlike the
        ''' vbAccelerator control.
        ''' </summary>
        Public Property AllowDragGroups As Boolean
        Public Property AllowDragItems As Boolean
        Public Property DrawStyle As ListBarDrawStyle
        Public Property LargeImageList As ImageList
        Public Property SmallImageList As ImageList
        Public Property SelectOnMouseDown As Boolean
        Public Property ToolTip As ToolTip

        Public Sub New()
            ResizeRedraw = True
            DoubleBuffered = True
        End Sub

        ' The headers of all groups from the top, with the selected group's items under its header.
        Private Function Rows() As List(Of Object)
            Dim result As New List(Of Object)
            For i As Integer = 0 To Groups.Count - 1
                result.Add(Groups(i))
                If i = selectedGroup Then result.AddRange(Groups(i).Items)
            Next
            Return result
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim rows As List(Of Object) = Me.Rows()
            For i As Integer = 0 To rows.Count - 1
                Dim bounds As New Rectangle(0, i * RowHeight, Width - 1, RowHeight - 1)
                Dim group As ListBarGroup = TryCast(rows(i), ListBarGroup)
                If group IsNot Nothing Then
                    Using brush As New SolidBrush(group.BackColor)
                        e.Graphics.FillRectangle(brush, bounds)
                    End Using
                    e.Graphics.DrawRectangle(Pens.SlateGray, bounds)
                    TextRenderer.DrawText(e.Graphics, group.Caption, New Font(Font, FontStyle.Bold), bounds, Color.Black, TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
                Else
                    bounds.X = 8
                    TextRenderer.DrawText(e.Graphics, DirectCast(rows(i), ListBarItem).Caption, Font, bounds, Color.Navy, TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine)
                End If
            Next
        End Sub

        Private Sub ClickAt(ByVal y As Integer)
            Dim rows As List(Of Object) = Me.Rows()
            Dim i As Integer = y \ RowHeight
            If y < 0 OrElse i >= rows.Count Then Return
            If TypeOf rows(i) Is ListBarGroup Then
                selectedGroup = Groups.IndexOf(DirectCast(rows(i), ListBarGroup))
                Invalidate()
            Else
                RaiseEvent ItemClicked(Me, New ItemClickedEventArgs(DirectCast(rows(i), ListBarItem)))
            End If
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If SelectOnMouseDown Then ClickAt(e.Y)
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If Not SelectOnMouseDown Then ClickAt(e.Y)
        End Sub
    End Class

End Namespace
