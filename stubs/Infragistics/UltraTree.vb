' Stand-in: replaces the commercial tree control used by frmMain. Custom-painted rows of
' varying height: expander box, left images, then the text and the right images.

Namespace UltraWinTree

    Public Class UltraTree
        Inherits ScrollableControl
        Implements ISupportInitialize

        Private Const Indent As Integer = 16
        Private m_Bold, m_Plain As Font
        Private m_OnGlyph As Boolean

        Public Event AfterSelect(sender As Object, e As SelectEventArgs)
        Public Property Appearance As New Appearance
        Public Property ImageList As ImageList
        Public Property RightImagesSize As New Size(16, 16)
        Public ReadOnly Property Nodes As TreeNodesCollection
        Friend ReadOnly Property SelectedNode As UltraTreeNode

        Public Sub New()
            Nodes = New TreeNodesCollection(Me, Nothing)
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
            BackColor = Color.White
            AutoScroll = True
            OnFontChanged(EventArgs.Empty)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Function GetNodeByKey(key As String) As UltraTreeNode
            Return Nodes.Find(key)
        End Function

        Friend Sub SelectNode(n As UltraTreeNode)
            If n Is _SelectedNode Then Return
            _SelectedNode = n
            Invalidate()
            Dim sel As New List(Of UltraTreeNode)
            If n IsNot Nothing Then sel.Add(n)
            RaiseEvent AfterSelect(Me, New SelectEventArgs(sel))
        End Sub

        ' Called after any change to the nodes: drops a selection that left the tree, resizes the scroll area, repaints.
        Friend Sub Changed()
            If _SelectedNode IsNot Nothing AndAlso _SelectedNode.Tree IsNot Me Then _SelectedNode = Nothing
            Dim rs = Rows()
            ' The minimum scroll width is 0, so a row wider than the control is clipped and never
            ' gets a horizontal scroll bar, unlike the library's tree, which can scroll sideways.
            AutoScrollMinSize = New Size(0, If(rs.Count = 0, 0, rs(rs.Count - 1).Top + rs(rs.Count - 1).H))
            Invalidate()
        End Sub

        Friend Sub ScrollTo(n As UltraTreeNode)
            For Each r In Rows()
                If r.Node Is n AndAlso (r.Top < -AutoScrollPosition.Y OrElse r.Top + r.H > ClientSize.Height - AutoScrollPosition.Y) Then
                    AutoScrollPosition = New Point(0, r.Top)
                    Invalidate()
                End If
            Next
        End Sub

        ' The visible nodes top to bottom, with the x of their expander box, their top and height.
        Private Function Rows() As List(Of (Node As UltraTreeNode, X As Integer, Top As Integer, H As Integer))
            Dim r As New List(Of (Node As UltraTreeNode, X As Integer, Top As Integer, H As Integer))
            AddRows(Nodes, 2, 0, r)
            Return r
        End Function

        Private Sub AddRows(ns As TreeNodesCollection, x As Integer, ByRef y As Integer, r As List(Of (Node As UltraTreeNode, X As Integer, Top As Integer, H As Integer)))
            For Each n In ns.List
                Dim h = Font.Height + 4
                For Each img As Image In n.LeftImages
                    If img IsNot Nothing Then h = Math.Max(h, img.Height + 2)
                Next
                If n.RightImages.Count > 0 Then h = Math.Max(h, RightImagesSize.Height + 2)
                r.Add((n, x, y, h))
                y += h
                If n.Expanded Then AddRows(n.Nodes, x + Indent, y, r)
            Next
        End Sub

        Private Function NodeFont(n As UltraTreeNode) As Font
            Select Case n.Override.NodeAppearance.FontData.Bold
                Case DefaultableBoolean.True : Return m_Bold
                Case DefaultableBoolean.False : Return m_Plain
                Case Else : Return Font
            End Select
        End Function

        Protected Overrides Sub OnFontChanged(e As EventArgs)
            m_Bold = New Font(Font, Font.Style Or FontStyle.Bold)
            m_Plain = New Font(Font, Font.Style And Not FontStyle.Bold)
            MyBase.OnFontChanged(e)
            If Nodes IsNot Nothing Then Changed()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim g = e.Graphics
            ' Appearance.ImageBackgroundStyle is never read here: the background image is always
            ' stretched over the client area and stays put while the rows scroll. The library
            ' honours the style it is given.
            If Appearance?.ImageBackground IsNot Nothing Then g.DrawImage(Appearance.ImageBackground, ClientRectangle)
            g.TranslateTransform(0, AutoScrollPosition.Y)
            For Each r In Rows()
                Dim n = r.Node, x = r.X, mid = r.Top + r.H \ 2
                If n.Nodes.Count > 0 Then
                    g.FillRectangle(Brushes.White, x + 2, mid - 4, 8, 8)
                    g.DrawRectangle(Pens.Gray, x + 2, mid - 4, 8, 8)
                    g.DrawLine(Pens.Black, x + 4, mid, x + 8, mid)
                    If Not n.Expanded Then g.DrawLine(Pens.Black, x + 6, mid - 2, x + 6, mid + 2)
                End If
                x += Indent
                For Each img As Image In n.LeftImages
                    If img IsNot Nothing Then
                        g.DrawImage(img, x, mid - img.Height \ 2, img.Width, img.Height)
                        x += img.Width
                    End If
                Next
                x += 2
                Dim f = NodeFont(n)
                Dim tw = If(n.Text = "", 0, CInt(Math.Ceiling(g.MeasureString(n.Text, f).Width)))
                If n.Selected Then g.FillRectangle(SystemBrushes.Highlight, x, r.Top + 1, tw + n.RightImages.Count * RightImagesSize.Width, r.H - 2)
                Using b As New SolidBrush(If(n.Selected, SystemColors.HighlightText, ForeColor))
                    g.DrawString(n.Text, f, b, x, mid - f.Height \ 2)
                End Using
                x += tw
                For Each i As Integer In n.RightImages
                    If ImageList IsNot Nothing AndAlso i >= 0 AndAlso i < ImageList.Images.Count Then
                        g.DrawImage(ImageList.Images(i), x, mid - RightImagesSize.Height \ 2, RightImagesSize.Width, RightImagesSize.Height)
                    End If
                    x += RightImagesSize.Width
                Next
            Next
            MyBase.OnPaint(e)
        End Sub

        ' The background stays put, so a scroll repaints everything.
        Protected Overrides Sub OnScroll(se As ScrollEventArgs)
            MyBase.OnScroll(se)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            Invalidate()
        End Sub

        ' A click on the expander box toggles the node, elsewhere on the row selects it.
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            Dim y = e.Y - AutoScrollPosition.Y
            m_OnGlyph = False
            For Each r In Rows()
                If y >= r.Top AndAlso y < r.Top + r.H Then
                    m_OnGlyph = r.Node.Nodes.Count > 0 AndAlso e.X < r.X + Indent
                    If m_OnGlyph Then r.Node.Expanded = Not r.Node.Expanded Else r.Node.Selected = True
                    Exit For
                End If
            Next
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            If Not m_OnGlyph AndAlso _SelectedNode IsNot Nothing Then _SelectedNode.Expanded = Not _SelectedNode.Expanded
        End Sub

        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right : Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        ' Up/Down move the selection, Left/Right collapse/expand the selected node.
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Dim list = Rows().ConvertAll(Function(r) r.Node)
            Dim i = list.IndexOf(_SelectedNode)
            Select Case e.KeyCode
                Case Keys.Up : If i > 0 Then i -= 1 Else Return
                Case Keys.Down : If i < list.Count - 1 Then i += 1 Else Return
                Case Keys.Left, Keys.Right
                    If i >= 0 Then _SelectedNode.Expanded = (e.KeyCode = Keys.Right)
                    Return
                Case Else : Return
            End Select
            list(i).Selected = True
            list(i).BringIntoView()
        End Sub
    End Class

    Public Class SelectEventArgs
        Inherits EventArgs
        Public ReadOnly Property NewSelections As List(Of UltraTreeNode)

        Friend Sub New(sel As List(Of UltraTreeNode))
            NewSelections = sel
        End Sub
    End Class

End Namespace
