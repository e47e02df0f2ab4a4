'==========================================================================================
' Stand-in for the commercial ActiveReports 6 engine (DataDynamics.ActiveReports), written
' for this project. The report: layout loader, events and the engine that lays the
' sections out into pages.
'
' Layout file format (our own XML; units inches, font sizes points, numbers with a dot):
'   <Report Orientation="Portrait|Landscape" PaperKind="A4|A3|B4|B5|Letter|Legal"
'           LeftMargin=".." TopMargin=".." RightMargin=".." BottomMargin="..">
'     <Section Type="PageHeader|GroupHeader|Detail|GroupFooter|PageFooter" Name=".." Height=".."
'              [Visible="True|False"]
'              [DataField=".." NewPage="None|Before" RepeatStyle="None|OnPage"]>   (group headers)
'       <Control Type="Label|TextBox|Line" Name=".." Left=".." Top=".." Width=".." Height=".."
'                Text=".." DataField=".." Visible="True|False" FontName=".." FontSize=".."
'                FontBold="True|False" Alignment="Left|Center|Right"
'                [SummaryType="None|PageCount" SummaryRunning="None|Group|All"]   (TextBox)
'                [X1=".." Y1=".." X2=".." Y2=".." LineWeight=".."]/>              (Line; weight in points)
'     </Section>
'   </Report>
' Sections and controls keep the order of the file (Sections(i), Controls(i)). Group headers
' in file order go from the outer to the inner group; group footers in file order go from
' the inner to the outer group, each closing the header that matches it.
'==========================================================================================
Namespace DataDynamics.ActiveReports

    Public Class ActiveReport

        Public Class FetchEventArgs
            Inherits EventArgs
            ''' <summary>Set True when there are no more records.</summary>
            Public Property EOF As Boolean
        End Class

        Public Delegate Sub FetchEventHandler(sender As Object, eArgs As FetchEventArgs)

        ''' <summary>Raised once at the start of Run, before the first FetchData.</summary>
        Public Event DataInitialize As EventHandler
        ''' <summary>Raised once per record until the handler sets EOF.</summary>
        Public Event FetchData As FetchEventHandler

        Public ReadOnly Property Sections As New SectionCollection
        Public ReadOnly Property Fields As New FieldCollection
        Public ReadOnly Property Document As New Document

        Private mLeft, mTop, mRight, mBottom As Single

        Public Sub New()
        End Sub

#Region "Layout loading"
        ''' <summary>Loads the layout from the manifest resource of that name in the type's assembly.</summary>
        Public Sub LoadLayout(type As Type, resourceName As String)
            Using s = type.Assembly.GetManifestResourceStream(resourceName)
                If s Is Nothing Then Throw New FileNotFoundException("Layout resource not found: " & resourceName)
                LoadLayout(s)
            End Using
        End Sub

        Public Sub LoadLayout(stream As Stream)
            Dim xml As New XmlDocument()
            xml.Load(stream)
            Dim root = xml.DocumentElement
            Dim landscape = String.Equals(Attr(root, "Orientation", "Portrait"), "Landscape", StringComparison.OrdinalIgnoreCase)
            Dim kind = Attr(root, "PaperKind", "A4")
            Dim w, h As Single
            Select Case kind.ToUpperInvariant()
                Case "A3" : w = 11.69F : h = 16.54F
                Case "B4" : w = 10.12F : h = 14.33F
                Case "B5" : w = 7.17F : h = 10.12F
                Case "LETTER" : w = 8.5F : h = 11.0F
                Case "LEGAL" : w = 8.5F : h = 14.0F
                Case Else : w = 8.27F : h = 11.69F : kind = "A4"
            End Select
            Document.PaperName = kind
            Document.Landscape = landscape
            Document.PaperWidth = If(landscape, h, w)
            Document.PaperHeight = If(landscape, w, h)
            mLeft = Num(root, "LeftMargin", 0.5F) : mTop = Num(root, "TopMargin", 0.5F)
            mRight = Num(root, "RightMargin", 0.5F) : mBottom = Num(root, "BottomMargin", 0.5F)

            Sections.Clear()
            For Each se As XmlElement In root.SelectNodes("Section")
                Dim sec As Section
                Select Case Attr(se, "Type", "Detail")
                    Case "PageHeader" : sec = New PageHeader()
                    Case "PageFooter" : sec = New PageFooter()
                    Case "GroupFooter" : sec = New GroupFooter()
                    Case "GroupHeader"
                        Dim gh As New GroupHeader()
                        gh.DataField = Attr(se, "DataField", "")
                        gh.NewPage = CType([Enum].Parse(GetType(NewPage), Attr(se, "NewPage", "None"), True), NewPage)
                        gh.RepeatStyle = CType([Enum].Parse(GetType(RepeatStyle), Attr(se, "RepeatStyle", "None"), True), RepeatStyle)
                        sec = gh
                    Case Else : sec = New Detail()
                End Select
                sec.Name = Attr(se, "Name", "")
                sec.Height = Num(se, "Height", 0)
                sec.Visible = Bool(se, "Visible", True)
                For Each ce As XmlElement In se.SelectNodes("Control")
                    sec.Controls.Add(LoadControl(ce))
                Next
                Sections.Add(sec)
            Next
        End Sub

        Private Shared Function LoadControl(ce As XmlElement) As ARControl
            Dim c As ARControl
            Select Case Attr(ce, "Type", "Label")
                Case "TextBox"
                    Dim t As New TextBox()
                    t.Text = Attr(ce, "Text", "")
                    t.SummaryType = CType([Enum].Parse(GetType(SummaryType), Attr(ce, "SummaryType", "None"), True), SummaryType)
                    t.SummaryRunning = CType([Enum].Parse(GetType(SummaryRunning), Attr(ce, "SummaryRunning", "None"), True), SummaryRunning)
                    c = t
                Case "Line"
                    Dim l As New Line()
                    l.X1 = Num(ce, "X1", 0) : l.Y1 = Num(ce, "Y1", 0)
                    l.X2 = Num(ce, "X2", 0) : l.Y2 = Num(ce, "Y2", 0)
                    l.LineWeight = Num(ce, "LineWeight", 1)
                    c = l
                Case Else
                    c = New Label() With {.Text = Attr(ce, "Text", "")}
            End Select
            c.Name = Attr(ce, "Name", "")
            c.Left = Num(ce, "Left", 0) : c.Top = Num(ce, "Top", 0)
            c.Width = Num(ce, "Width", 1) : c.Height = Num(ce, "Height", 0.2F)
            c.DataField = Attr(ce, "DataField", "")
            c.Visible = Bool(ce, "Visible", True)
            c.FontName = Attr(ce, "FontName", c.FontName)
            c.FontSize = Num(ce, "FontSize", c.FontSize)
            c.FontBold = Bool(ce, "FontBold", False)
            c.Alignment = CType([Enum].Parse(GetType(TextAlignment), Attr(ce, "Alignment", "Left"), True), TextAlignment)
            Return c
        End Function

        Private Shared Function Attr(e As XmlElement, name As String, dflt As String) As String
            Return If(e.HasAttribute(name), e.GetAttribute(name), dflt)
        End Function

        Private Shared Function Num(e As XmlElement, name As String, dflt As Single) As Single
            Return If(e.HasAttribute(name), Single.Parse(e.GetAttribute(name), CultureInfo.InvariantCulture), dflt)
        End Function

        Private Shared Function Bool(e As XmlElement, name As String, dflt As Boolean) As Boolean
            Return If(e.HasAttribute(name), Boolean.Parse(e.GetAttribute(name)), dflt)
        End Function
#End Region

#Region "Run: records, groups and pages"
        Private mPage As Page                       'page being filled (Nothing: none open)
        Private mY As Single                        'next free position on it, inches from the paper's top
        Private mBodyBottom As Single               'where the page footer starts
        Private mHasBody As Boolean                 'something besides page header / repeated headers on it
        Private mGroupStartPage As Integer          'first page of the current new-page group
        Private ReadOnly mOpenHeaders As New List(Of GroupHeader)

        ''' <summary>Runs the report: DataInitialize, then FetchData until EOF, filling Document.</summary>
        Public Sub Run()
            Document.Pages.Clear()
            Document.Bookmarks.Clear()
            mPage = Nothing : mOpenHeaders.Clear() : mGroupStartPage = 1
            Dim headers = Sections.OfKind(Of GroupHeader)()
            Dim footers = Sections.OfKind(Of GroupFooter)()
            Dim details = Sections.OfKind(Of Detail)()
            Dim previous(headers.Count - 1) As String
            Dim any = False

            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Do While FetchDataEvent IsNot Nothing
                Dim args As New FetchEventArgs()
                RaiseEvent FetchData(Me, args)
                If args.EOF Then Exit Do
                ' Outermost group whose key changed (headers.Count: none).
                Dim level = headers.Count
                For i = 0 To headers.Count - 1
                    Dim key = FieldText(headers(i).DataField)
                    If Not any OrElse key <> previous(i) Then level = Math.Min(level, i)
                    previous(i) = key
                Next
                ' Footers of the closing groups still show the previous record's values.
                If any Then CloseGroups(level, headers, footers)
                BindControls()
                For i = level To headers.Count - 1
                    PlaceSection(headers(i), False)
                    mOpenHeaders.Add(headers(i))
                Next
                For Each d In details
                    PlaceSection(d, False)
                Next
                any = True
            Loop
            If any Then CloseGroups(0, headers, footers)
            If mPage Is Nothing Then StartPage(Nothing)
            EndPage()

            Dim total = Document.Pages.Count.ToString(CultureInfo.InvariantCulture)
            For Each p In Document.Pages
                For Each it In p.Items
                    If it.IsTotalPages Then it.Text = total
                Next
            Next
            Document.OnPagesChanged()
        End Sub

        ''' <summary>Lays out the footers of the groups from the innermost down to level.</summary>
        Private Sub CloseGroups(level As Integer, headers As List(Of GroupHeader), footers As List(Of GroupFooter))
            For i = headers.Count - 1 To level Step -1
                Dim footerIndex = headers.Count - 1 - i
                If footerIndex < footers.Count Then PlaceSection(footers(footerIndex), False)
                mOpenHeaders.Remove(headers(i))
            Next
        End Sub

        Private Function FieldText(name As String) As String
            If String.IsNullOrEmpty(name) Then Return ""
            Dim f = Fields.Find(name)
            If f Is Nothing OrElse f.Value Is Nothing OrElse TypeOf f.Value Is DBNull Then Return ""
            Return Convert.ToString(f.Value)
        End Function

        Private Sub BindControls()
            For Each s In Sections
                For Each c In s.Controls
                    If String.IsNullOrEmpty(c.DataField) Then Continue For
                    If TypeOf c Is Label Then DirectCast(c, Label).Text = FieldText(c.DataField)
                    If TypeOf c Is TextBox Then DirectCast(c, TextBox).Text = FieldText(c.DataField)
                Next
            Next
        End Sub

        Private Sub StartPage(cause As Section)
            mPage = New Page() With {.Number = Document.Pages.Count + 1}
            Document.Pages.Add(mPage)
            mY = mTop
            mHasBody = False
            Dim footer = Sections.OfKind(Of PageFooter)().Find(Function(f) f.Visible)
            mBodyBottom = Document.PaperHeight - mBottom - If(footer Is Nothing, 0, footer.Height)
            Dim gh = TryCast(cause, GroupHeader)
            If gh IsNot Nothing AndAlso gh.NewPage = NewPage.Before Then mGroupStartPage = mPage.Number
            For Each ph In Sections.OfKind(Of PageHeader)()
                PlaceSection(ph, True)
            Next
            ' A continued page repeats the open group headers that ask for it.
            For Each h In mOpenHeaders.ToArray()
                If h IsNot cause AndAlso h.RepeatStyle = RepeatStyle.OnPage Then PlaceSection(h, True)
            Next
        End Sub

        Private Sub EndPage()
            mY = mBodyBottom
            For Each pf In Sections.OfKind(Of PageFooter)()
                PlaceSection(pf, True)
            Next
            mPage = Nothing
        End Sub

        ''' <summary>Raises Format, starts a new page when needed and draws the section at mY.
        ''' fixedPlace: page header/footer or repeated header, which never break a page.</summary>
        Private Sub PlaceSection(sec As Section, fixedPlace As Boolean)
            sec.RaiseFormat()
            If Not fixedPlace Then
                Dim gh = TryCast(sec, GroupHeader)
                Dim breakBefore = gh IsNot Nothing AndAlso gh.NewPage = NewPage.Before AndAlso mHasBody
                Dim overflow = sec.Visible AndAlso mHasBody AndAlso mY + sec.Height > mBodyBottom + 0.0001F
                If mPage IsNot Nothing AndAlso (breakBefore OrElse overflow) Then EndPage()
                If mPage Is Nothing Then StartPage(sec)
            End If
            For Each bmText In sec.PendingBookmarks
                Document.Bookmarks.Add(New Bookmark() With {.Label = bmText, .PageNumber = mPage.Number})
            Next
            sec.PendingBookmarks.Clear()
            If Not sec.Visible Then Return
            For Each c In sec.Controls
                If c.Visible Then mPage.Items.Add(Snapshot(c, mLeft, mY))
            Next
            mY += sec.Height
            If Not fixedPlace Then mHasBody = True
        End Sub

        ''' <summary>What the control shows now, placed on the page.</summary>
        Private Function Snapshot(c As ARControl, x As Single, y As Single) As PageItem
            Dim it As New PageItem With {.FontName = c.FontName, .FontSize = c.FontSize, .Bold = c.FontBold, .Align = c.Alignment}
            Dim ln = TryCast(c, Line)
            If ln IsNot Nothing Then
                it.IsLine = True
                it.X = x + ln.X1 : it.Y = y + ln.Y1 : it.W = x + ln.X2 : it.H = y + ln.Y2
                it.LineWeight = ln.LineWeight
                Return it
            End If
            it.X = x + c.Left : it.Y = y + c.Top : it.W = c.Width : it.H = c.Height
            Dim tb = TryCast(c, TextBox)
            If tb IsNot Nothing AndAlso tb.SummaryType = SummaryType.PageCount Then
                Select Case tb.SummaryRunning
                    Case SummaryRunning.All : it.Text = mPage.Number.ToString(CultureInfo.InvariantCulture)
                    Case SummaryRunning.Group : it.Text = (mPage.Number - mGroupStartPage + 1).ToString(CultureInfo.InvariantCulture)
                    Case Else : it.IsTotalPages = True
                End Select
            ElseIf tb IsNot Nothing Then
                it.Text = tb.Text
            Else
                it.Text = DirectCast(c, Label).Text
            End If
            Return it
        End Function
#End Region

    End Class

End Namespace
