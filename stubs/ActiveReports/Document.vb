'==========================================================================================
' Stand-in for the commercial ActiveReports 6 engine (DataDynamics.ActiveReports), written
' for this project. The laid-out document: pages of positioned text and lines, bookmarks,
' the GDI+ drawing routine shared by screen and printer, and printing without a dialog.
'==========================================================================================
Namespace DataDynamics.ActiveReports

    ''' <summary>One drawn element of a page. Positions are inches from the paper's top left.</summary>
    Friend Class PageItem
        Public IsLine As Boolean
        Public X, Y, W, H As Single              'text box, or line from (X, Y) to (W, H)
        Public Text As String
        Public FontName As String
        Public FontSize As Single
        Public Bold As Boolean
        Public Align As TextAlignment
        Public LineWeight As Single
        Public IsTotalPages As Boolean           'text filled in once the page count is known
    End Class

    Public Class Page
        Friend ReadOnly Items As New List(Of PageItem)
        ''' <summary>1-based page number.</summary>
        Public Property Number As Integer
    End Class

    Public Class Bookmark
        ''' <summary>Full text; a backslash separates the levels.</summary>
        Public Property Label As String
        ''' <summary>1-based number of the page it falls on.</summary>
        Public Property PageNumber As Integer
    End Class

    ''' <summary>The pages a report run produced.</summary>
    Public Class Document
        Public ReadOnly Property Pages As New List(Of Page)
        Public ReadOnly Property Bookmarks As New List(Of Bookmark)
        ''' <summary>Paper size in inches, as oriented (landscape: wider than high).</summary>
        Public Property PaperWidth As Single = 8.27F
        Public Property PaperHeight As Single = 11.69F
        Public Property Landscape As Boolean
        Public Property PaperName As String = "A4"

        ''' <summary>Raised when a run has refilled the pages (the viewer redraws).</summary>
        Public Event PagesChanged As EventHandler

        Friend Sub OnPagesChanged()
            RaiseEvent PagesChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Prints every page without a dialog; "" or Nothing = the default printer.
        ''' Returns False when printing fails.</summary>
        Public Function Print(printerName As String) As Boolean
            If Pages.Count = 0 Then Return False
            Try
                Using pd As New PrintDocument()
                    If Not String.IsNullOrEmpty(printerName) Then pd.PrinterSettings.PrinterName = printerName
                    If Not pd.PrinterSettings.IsValid Then Return False
                    pd.PrintController = New StandardPrintController()
                    pd.DocumentName = "Report"
                    pd.DefaultPageSettings.Landscape = Landscape
                    pd.DefaultPageSettings.Margins = New Margins(0, 0, 0, 0)
                    Dim shortSide = CInt(Math.Round(Math.Min(PaperWidth, PaperHeight) * 100))
                    Dim longSide = CInt(Math.Round(Math.Max(PaperWidth, PaperHeight) * 100))
                    Dim size As PaperSize = Nothing
                    For Each ps As PaperSize In pd.PrinterSettings.PaperSizes
                        If Math.Abs(ps.Width - shortSide) <= 3 AndAlso Math.Abs(ps.Height - longSide) <= 3 Then size = ps : Exit For
                    Next
                    If size Is Nothing Then size = New PaperSize(PaperName, shortSide, longSide)
                    pd.DefaultPageSettings.PaperSize = size
                    Dim index = 0
                    AddHandler pd.PrintPage,
                        Sub(sender As Object, e As PrintPageEventArgs)
                            Dim g = e.Graphics
                            ' Points: Mono's printer graphics place text right only in this unit (and size
                            ' it right only for fonts in World units, as Draw makes them).
                            g.PageUnit = GraphicsUnit.Point
                            ' The printer's graphics start at its printable area: undo the hard margin.
                            Dim ox = -e.PageSettings.HardMarginX / 100.0F * 72.0F
                            Dim oy = -e.PageSettings.HardMarginY / 100.0F * 72.0F
                            PageRenderer.Draw(g, Pages(index), 72.0F, ox, oy)
                            index += 1
                            e.HasMorePages = index < Pages.Count
                        End Sub
                    pd.Print()
                End Using
                Return True
            Catch ex As Exception
                Diagnostics.Trace.WriteLine("Print failed: " & ex.ToString())
                Return False
            End Try
        End Function
    End Class

    ''' <summary>Draws a page on a GDI+ Graphics (screen or printer).</summary>
    Friend NotInheritable Class PageRenderer
        Private Shared sInstalled As HashSet(Of String)

        ''' <summary>A family name that is installed; "IPAGothic" for one that is not.</summary>
        Friend Shared Function ResolveFamily(name As String) As String
            If sInstalled Is Nothing Then
                Dim names As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
                Using fc As New Drawing.Text.InstalledFontCollection()
                    For Each f In fc.Families
                        names.Add(f.Name)
                    Next
                End Using
                sInstalled = names
            End If
            If Not String.IsNullOrEmpty(name) AndAlso sInstalled.Contains(name) Then Return name
            Return "IPAGothic"
        End Function

        ''' <summary>k = units of g.PageUnit per inch (Pixel on screen, Point on a printer);
        ''' (ox, oy) = where the paper's top left lies.</summary>
        Friend Shared Sub Draw(g As Graphics, page As Page, k As Single, ox As Single, oy As Single)
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
            Dim fonts As New Dictionary(Of String, Font)
            Dim inPoints = g.PageUnit = GraphicsUnit.Point
            Try
                For Each it In page.Items
                    If it.IsLine Then
                        Using pen As New Pen(Color.Black, Math.Max(If(inPoints, 0.25F, 1.0F), it.LineWeight / 72.0F * k))
                            g.DrawLine(pen, ox + it.X * k, oy + it.Y * k, ox + it.W * k, oy + it.H * k)
                        End Using
                        Continue For
                    End If
                    If String.IsNullOrEmpty(it.Text) Then Continue For
                    Dim key = it.FontName & "|" & it.FontSize & "|" & it.Bold
                    Dim font As Font = Nothing
                    If Not fonts.TryGetValue(key, font) Then
                        font = New Font(ResolveFamily(it.FontName), it.FontSize / 72.0F * k,
                                        If(it.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.World)
                        fonts(key) = font
                    End If
                    Using sf As New StringFormat(StringFormatFlags.NoWrap)
                        sf.Trimming = StringTrimming.None
                        sf.Alignment = If(it.Align = TextAlignment.Center, StringAlignment.Center,
                                          If(it.Align = TextAlignment.Right, StringAlignment.Far, StringAlignment.Near))
                        sf.LineAlignment = StringAlignment.Near
                        g.DrawString(it.Text, font, Brushes.Black,
                                     New RectangleF(ox + it.X * k, oy + it.Y * k, it.W * k, Math.Max(it.H * k, font.GetHeight(g))), sf)
                    End Using
                Next
            Finally
                For Each f In fonts.Values
                    f.Dispose()
                Next
            End Try
        End Sub
    End Class

End Namespace
