'==========================================================================================
' Stand-in for the commercial ActiveReports 6 engine (DataDynamics.ActiveReports), written
' for this project. PDF export through PDFsharp, with a font resolver that hands PDFsharp
' the IPA Gothic font file (Japanese text, extractable).
'==========================================================================================
Namespace DataDynamics.ActiveReports

    ''' <summary>
    ''' Writes the document's pages to a PDF through PDFsharp. Each page is sized from PaperWidth
    ''' and PaperHeight in inches and drawn by DrawPage at 72 points per inch. Bookmarks whose page
    ''' number is in range become outline entries, and their backslash-separated labels form a tree
    ''' whose nodes are shared by path. When no other resolver is installed, every family is
    ''' resolved to the one IPA Gothic file that fc-match reports; if none is found, the export
    ''' throws FileNotFoundException.
    ''' </summary>
    Public Class PdfExport

        ''' <summary>Writes every page of the document to a PDF file; bookmarks become outlines.</summary>
        Public Sub Export(document As Document, filePath As String)
            IpaFontResolver.Install()
            Using pdf As New PdfDocument()
                Dim pdfPages As New List(Of PdfPage)
                For Each page In document.Pages
                    Dim pp = pdf.AddPage()
                    pp.Width = XUnit.FromInch(document.PaperWidth)
                    pp.Height = XUnit.FromInch(document.PaperHeight)
                    Using gfx = XGraphics.FromPdfPage(pp)
                        DrawPage(gfx, page)
                    End Using
                    pdfPages.Add(pp)
                Next
                Dim nodes As New Dictionary(Of String, PdfOutline)
                For Each bm In document.Bookmarks
                    If bm.PageNumber < 1 OrElse bm.PageNumber > pdfPages.Count Then Continue For
                    Dim path = ""
                    Dim parent As PdfOutline = Nothing
                    For Each part In bm.Label.Split("\"c)
                        path &= "\" & part
                        Dim node As PdfOutline = Nothing
                        If Not nodes.TryGetValue(path, node) Then
                            Dim target = pdfPages(bm.PageNumber - 1)
                            node = If(parent Is Nothing, pdf.Outlines.Add(part, target, False), parent.Outlines.Add(part, target, False))
                            nodes(path) = node
                        End If
                        parent = node
                    Next
                Next
                pdf.Save(filePath)
            End Using
        End Sub

        ''' <summary>Draws one page on a PDFsharp graphics (units: points).</summary>
        Friend Shared Sub DrawPage(gfx As XGraphics, page As Page)
            Const k As Double = 72.0
            Dim fonts As New Dictionary(Of String, XFont)
            For Each it In page.Items
                If it.IsLine Then
                    gfx.DrawLine(New XPen(XColors.Black, Math.Max(0.25, it.LineWeight)), it.X * k, it.Y * k, it.W * k, it.H * k)
                    Continue For
                End If
                If String.IsNullOrEmpty(it.Text) Then Continue For
                Dim key = it.FontSize & "|" & it.Bold
                Dim font As XFont = Nothing
                If Not fonts.TryGetValue(key, font) Then
                    font = New XFont(IpaFontResolver.FamilyName, it.FontSize, If(it.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular))
                    fonts(key) = font
                End If
                Dim rect As New XRect(it.X * k, it.Y * k, it.W * k, Math.Max(it.H * k, it.FontSize * 1.3))
                Dim fmt = If(it.Align = TextAlignment.Center, XStringFormats.TopCenter,
                             If(it.Align = TextAlignment.Right, XStringFormats.TopRight, XStringFormats.TopLeft))
                gfx.Save()
                gfx.IntersectClip(rect)
                gfx.DrawString(it.Text, font, XBrushes.Black, rect, fmt)
                gfx.Restore()
            Next
        End Sub
    End Class

    ''' <summary>Gives PDFsharp the IPA Gothic font for every family (bold is simulated).</summary>
    Friend Class IpaFontResolver
        Implements IFontResolver

        Friend Const FamilyName As String = "IPAGothic"
        Private Shared sInstalled As Boolean
        Private Shared sData As Byte()

        Friend Shared Sub Install()
            If sInstalled Then Return
            sInstalled = True
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New IpaFontResolver()
        End Sub

        Public Function ResolveTypeface(familyName As String, bold As Boolean, italic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo(FamilyName, bold, italic)
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            If sData Is Nothing Then sData = File.ReadAllBytes(FindFontFile())
            Return sData
        End Function

        ''' <summary>The IPA Gothic TTF, as fontconfig names it.</summary>
        Private Shared Function FindFontFile() As String
            Dim psi As New Diagnostics.ProcessStartInfo("fc-match", "-f %{file} IPAGothic") With {
                .UseShellExecute = False, .RedirectStandardOutput = True, .CreateNoWindow = True}
            Using p = Diagnostics.Process.Start(psi)
                Dim path = p.StandardOutput.ReadToEnd().Trim()
                p.WaitForExit()
                If path.EndsWith(".ttf", StringComparison.OrdinalIgnoreCase) AndAlso File.Exists(path) Then Return path
            End Using
            Throw New FileNotFoundException("IPA Gothic font (ipag.ttf) not found; install fonts-ipafont-gothic.")
        End Function
    End Class

End Namespace
