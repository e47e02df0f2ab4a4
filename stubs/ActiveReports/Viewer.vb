'==========================================================================================
' Stand-in for the commercial ActiveReports 6 engine (DataDynamics.ActiveReports), written
' for this project. Preview control: the pages one below the other, scaled to the width,
' the page number on top, and the bookmark tree on the left (a click jumps to its page).
'==========================================================================================
Namespace DataDynamics.ActiveReports

    ''' <summary>
    ''' Shows a report document as a scrolling stack of pages fitted to the panel width, with a
    ''' bookmark tree on the left and a page-number label on top. Setting Document moves the
    ''' PagesChanged handler to the new document and rebuilds the tree, switching to the UI thread
    ''' first when the event comes from another thread. Tree nodes are merged by backslash path and
    ''' keep the first bookmark's page, and selecting a node scrolls to that page. The panel paints
    ''' only the pages in view and counts as current the page under a point one third of the way
    ''' down the view.
    ''' </summary>
    Public Class Viewer
        Inherits UserControl

        Private ReadOnly mTree As New TreeView With {.Dock = DockStyle.Left, .Width = 260, .HideSelection = False}
        Private ReadOnly mSplitter As New Splitter With {.Dock = DockStyle.Left}
        Private ReadOnly mStatus As New System.Windows.Forms.Label With {.Dock = DockStyle.Top, .Height = 24,
            .TextAlign = ContentAlignment.MiddleLeft, .Padding = New Padding(6, 0, 0, 0)}
        Private ReadOnly mPanel As New PagePanel With {.Dock = DockStyle.Fill}
        Private mDocument As Document

        Public Sub New()
            Controls.Add(mPanel)
            Controls.Add(mSplitter)
            Controls.Add(mTree)
            Controls.Add(mStatus)
            AddHandler mTree.AfterSelect, Sub(s, e) If e.Node IsNot Nothing Then mPanel.ScrollToPage(CInt(e.Node.Tag))
            AddHandler mPanel.CurrentPageChanged, Sub(s, e) ShowStatus()
        End Sub

        ''' <summary>The document shown; it is redrawn whenever a report run refills it.</summary>
        Public Property Document As Document
            Get
                Return mDocument
            End Get
            Set(value As Document)
                If mDocument IsNot Nothing Then RemoveHandler mDocument.PagesChanged, AddressOf OnPagesChanged
                mDocument = value
                If mDocument IsNot Nothing Then AddHandler mDocument.PagesChanged, AddressOf OnPagesChanged
                OnPagesChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Private Sub OnPagesChanged(sender As Object, e As EventArgs)
            If InvokeRequired Then BeginInvoke(New EventHandler(AddressOf OnPagesChanged), sender, e) : Return
            mPanel.Document = mDocument
            mTree.BeginUpdate()
            mTree.Nodes.Clear()
            If mDocument IsNot Nothing Then
                Dim nodes As New Dictionary(Of String, TreeNode)
                For Each bm In mDocument.Bookmarks
                    Dim path = ""
                    Dim list = mTree.Nodes
                    For Each part In bm.Label.Split("\"c)
                        path &= "\" & part
                        Dim node As TreeNode = Nothing
                        If Not nodes.TryGetValue(path, node) Then
                            node = list.Add(part)
                            node.Tag = bm.PageNumber
                            nodes(path) = node
                        End If
                        list = node.Nodes
                    Next
                Next
            End If
            mTree.EndUpdate()
            ShowStatus()
        End Sub

        Private Sub ShowStatus()
            Dim count = If(mDocument Is Nothing, 0, mDocument.Pages.Count)
            mStatus.Text = If(count = 0, "", String.Format("ページ {0} / {1}", mPanel.CurrentPage, count))
        End Sub

        ''' <summary>The scrolling area that draws the pages.</summary>
        Private Class PagePanel
            Inherits Panel
            Private Const Gap As Integer = 12
            Public Document As Document
            Public CurrentPage As Integer = 1
            Public Event CurrentPageChanged As EventHandler

            Public Sub New()
                DoubleBuffered = True
                ResizeRedraw = True
                AutoScroll = True
                BackColor = Color.DimGray
            End Sub

            Private ReadOnly Property Zoom As Single
                Get
                    Dim w = Math.Max(100, Width - SystemInformation.VerticalScrollBarWidth - 2 * Gap)
                    Return CSng(w / Document.PaperWidth)
                End Get
            End Property

            Private ReadOnly Property Pitch As Integer
                Get
                    Return CInt(Document.PaperHeight * Zoom) + Gap
                End Get
            End Property

            Public Sub ScrollToPage(number As Integer)
                If Document Is Nothing Then Return
                AutoScrollPosition = New Point(0, (number - 1) * Pitch)
                Invalidate()
            End Sub

            Protected Overrides Sub OnLayout(e As LayoutEventArgs)
                If Document IsNot Nothing Then AutoScrollMinSize = New Size(0, Document.Pages.Count * Pitch + Gap)
                MyBase.OnLayout(e)
                Invalidate()
            End Sub

            Protected Overrides Sub OnMouseEnter(e As EventArgs)
                Focus()
                MyBase.OnMouseEnter(e)
            End Sub

            Protected Overrides Sub OnScroll(se As ScrollEventArgs)
                MyBase.OnScroll(se)
                Invalidate()
            End Sub

            Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
                MyBase.OnMouseWheel(e)
                Invalidate()
            End Sub

            Protected Overrides Sub OnPaint(e As PaintEventArgs)
                MyBase.OnPaint(e)
                If Document Is Nothing OrElse Document.Pages.Count = 0 Then Return
                e.Graphics.PageUnit = GraphicsUnit.Pixel
                Dim k = Zoom
                Dim pageW = CInt(Document.PaperWidth * k), pageH = CInt(Document.PaperHeight * k)
                For i = 0 To Document.Pages.Count - 1
                    Dim top = Gap + i * Pitch + AutoScrollPosition.Y
                    If top > ClientSize.Height OrElse top + pageH < 0 Then Continue For
                    e.Graphics.FillRectangle(Brushes.White, Gap, top, pageW, pageH)
                    e.Graphics.DrawRectangle(Pens.Black, Gap, top, pageW, pageH)
                    PageRenderer.Draw(e.Graphics, Document.Pages(i), k, Gap, top)
                Next
                Dim current = Math.Min(Document.Pages.Count, (Gap - AutoScrollPosition.Y + ClientSize.Height \ 3) \ Pitch + 1)
                If current <> CurrentPage Then
                    CurrentPage = current
                    RaiseEvent CurrentPageChanged(Me, EventArgs.Empty)
                End If
            End Sub
        End Class
    End Class

End Namespace
