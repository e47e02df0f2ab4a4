' Fills an ActiveReports report in unbound mode from the shared table gdtbMain. DataInitialize
' hides columns according to global settings, prints the search conditions and radio-box choices
' in the header, registers the fields and sets the title values once. FetchData then hands the
' engine one gdtbMain row per call, as formatted display strings, until mintI passes the last row.
' Each row also gets store and department names through fncTenpo_Nm_Get and fncBumon_Nm_Get and a
' stock figure looked up in gdtbSyohn_H by store and child product code. Search conditions are
' gathered from the gFrmプリント範囲 form into a temporary DataTable, sorted by POSY and written into up
' to ten label sets, while Detail_Format adds a three-level bookmark for each detail line and
' gcntFP shows progress as rows are fetched.
Imports DataDynamics.ActiveReports       '個別のツールへの参照
Imports MT1251.ModM1251_Main

Public Class RptMT1251_Out

    ''' <summary>
    ''' Index of the next gdtbMain row for FetchData to read. DataInitialize does not reset it, so a
    ''' report instance walks the table only once.
    ''' </summary>
    Private mintI As Integer = 0
    '--データ行カウンタ
    Private mintDataCnt As Integer = 1
    Private mintGyo As Integer
    Private mintDataMax As Integer
    ''' <summary>
    ''' Taken from gdtbMain when the report object is constructed, not when it runs, so gdtbMain
    ''' must already hold all detail rows before the report is created. FetchData compares mintI
    ''' against this count and never re-reads Rows.Count.
    ''' </summary>
    Private mintDetailMax As Integer = gdtbMain.Rows.Count

    Private mintMaxPage As Integer
    Private mintPage As Integer
    Private mbln1LinePrint As Boolean
    Private mintSeq As Integer
    Private mintTenpo As Integer
    Private mintInitFlag As Integer
    Private Row_M As DataRow
    '印字先変更時の強制印字の為
    Private intbackSyuuT As Integer


    ''' <summary>
    ''' Runs once before any FetchData call. It adjusts column visibility, fills the header labels,
    ''' registers every field that FetchData writes and sets the values that stay the same for the
    ''' whole report.
    ''' </summary>
    Private Sub RptMt1251_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DataInitialize

        '初期処理

        '店別の場合は、「店舗」を非表示とする
        If gintSyohnTenpoLock = 1 Then
            lblHTENPO.Visible = False
            lblTENPOCD.Visible = False
        End If

        ' With the whole-report page total setting, txtTotalPage's summary runs over the entire
        ' report, Label6 moves to the given left position, and the per-page number and its caption
        ' are hidden.
        If gintIniTotalPage = 1 Then
            Label6.Left = 9.66F
            txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            txtPage.Visible = False
            Label5.Visible = False
        End If

        ' Both stock controls are made visible first and hidden again only when stock is not
        ' wanted, so the result depends on gbln在庫取得 alone. FetchData still looks up stock for
        ' every row either way.
        lbl2H08.Visible = True
        lblZAIKO.Visible = True

        If gbln在庫取得 = False Then
            lbl2H08.Visible = gbln在庫取得
            lblZAIKO.Visible = gbln在庫取得
        End If

        '-------------------------------------------------------------------------------
        '　　タイトル部の表示物　Sub
        '-------------------------------------------------------------------------------

        Call sub検索条件設定処理()

        ' Every field must be added before anything reads or writes Fields(name). TITLE, PGMID,
        ' VER, SEQ and HDATE are set here, and the rest are filled row by row in FetchData.
        Fields.Add("PGMID")
        Fields.Add("VER")
        Fields.Add("SEQ")
        Fields.Add("HDATE")
        Fields.Add("TITLE")
        Fields.Add("TENPO_KEY")
        Fields.Add("SETMF_KEY")
        Fields.Add("TENPOCD")
        Fields.Add("TENPONM")
        Fields.Add("SYOHN")
        Fields.Add("SYOHNNM")
        Fields.Add("BUMONNM")
        Fields.Add("DKIN")
        Fields.Add("DKINS")
        Fields.Add("UKIN")
        Fields.Add("UKINS")
        Fields.Add("JAN")
        Fields.Add("JANNM")
        Fields.Add("KOSU")
        Fields.Add("SDKIN")
        Fields.Add("SDKINS")
        Fields.Add("SUKIN")
        Fields.Add("SUKINS")
        Fields.Add("ZAIKO")

        ' Reset before the first fetch. Of these counters, only mintI (not reset here) drives the
        ' data flow in the code shown.
        mintDataCnt = 0
        mintPage = 0
        mintGyo = 0
        mbln1LinePrint = True

        '//////////////////////////////////////////////////////////////
        Fields("TITLE").Value = gHeaderTitle
        Fields("PGMID").Value = gstrPGMID
        Fields("VER").Value = gstrVER
        ' "#######0" prints the sequence as a plain integer with no thousands separators, for
        ' example 1234 as "1234".
        Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' Now is read once here, so every page shows the same print time. The leading text in the
        ' format string is printed literally before the date and time.
        Fields("HDATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        ' Slot 0 holds the maximum of the progress display and FetchData moves slot 1 toward it,
        ' one step per row.
        gcntFP.mcntFPintPbar(0) = mintDetailMax
        '//////////////////////////////////////////////////////////////
    End Sub

    ''' <summary>
    ''' The engine calls this repeatedly. Each call either supplies the next gdtbMain row or sets
    ''' EOF, and it always ends with EOF set one way or the other, because the engine stops fetching
    ''' at the first EOF = True.
    ''' </summary>
    Private Sub RptMt1251_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles MyBase.FetchData
        Dim intResult As Integer = 0
        Dim udtRow As DataRow

        ' Stops once mintI has passed the last index. For 3 rows, calls with mintI 0, 1 and 2
        ' supply data, and the fourth call (mintI 3 > 2) ends the report. An empty table ends it
        ' on the first call.
        If mintI > mintDetailMax - 1 Then
            eArgs.EOF = True
            Return
        End If

        udtRow = gdtbMain.Rows(mintI)
        ' The two key fields stay numeric, unlike the display fields below, which are formatted
        ' into strings.
        Fields("TENPO_KEY").Value = CInt(udtRow("TENPO"))        '店
        ' Packs store and parent product into one Long. The Long literal makes the product 64-bit,
        ' so store 12 with product 4901234567890 gives 120000000000000 + 4901234567890 =
        ' 124901234567890. Keys stay distinct per store only while the product code is below
        ' 10^13.
        Fields("SETMF_KEY").Value = CInt(udtRow("TENPO")) * 10000000000000L + CLng(udtRow("SYOHN"))

        ' "####0" prints the store code with no padding or separators, so store 12 prints as "12".
        Fields("TENPOCD").Value = Format(udtRow("TENPO"), "####0") '店コード
        Fields("TENPONM").Value = fncTenpo_Nm_Get(CInt(udtRow("TENPO"))) '店名
        Fields("SYOHN").Value = Format(udtRow("SYOHN"), "#0")      '商品
        Fields("SYOHNNM").Value = CStr(udtRow("NM"))
        Fields("BUMONNM").Value = fncBumon_Nm_Get(CInt(udtRow("BUMON"))) '部門名
        '//形式を付ける
        Fields("DKIN").Value = Format(udtRow("DKIN"), "#,##0.00")
        Fields("DKINS").Value = Format(udtRow("DKINS"), "#,##0.00")
        Fields("UKIN").Value = Format(udtRow("UKIN"), "#,##0")
        Fields("UKINS").Value = Format(udtRow("UKINS"), "#,##0")
        ' The child product fields come from the S-prefixed columns SJAN, SNM and SKOSU. SYOHN, NM
        ' and BUMON describe the parent item on the same row.
        Fields("JAN").Value = Format(udtRow("SJAN"), "#0")         '商品
        Fields("JANNM").Value = CStr(udtRow("SNM"))
        Fields("KOSU").Value = Format(udtRow("SKOSU"), "#,##0")
        Fields("SDKIN").Value = Format(udtRow("SDKIN"), "#,##0.00")
        Fields("SDKINS").Value = Format(udtRow("SDKINS"), "#,##0.00")
        Fields("SUKIN").Value = Format(udtRow("SUKIN"), "#,##0")
        Fields("SUKINS").Value = Format(udtRow("SUKINS"), "#,##0")
        ' Stock is looked up by store and child product code (SJAN), not by parent SYOHN. The
        ' Decimal result is stored unformatted.
        Fields("ZAIKO").Value = Fnc在庫取得(CInt(udtRow("TENPO")), CLng(udtRow("SJAN")))

        ' Advanced before the progress update so the display shows rows completed, reaching
        ' mintDetailMax on the last row.
        mintI = mintI + 1
        'プログレスバー（明細）
        gcntFP.mcntFPintPbar(1) = mintI
        gcntFP.cntsubFP_Disp(6)
        eArgs.EOF = False
    End Sub

    ''' <summary>
    ''' Returns the ZAIKO value of the gdtbSyohn_H row whose primary key matches store and product,
    ''' or 0 when no row matches. gdtbSyohn_H must have a two-column primary key in the order store,
    ''' product, or Rows.Find rejects the two-value array.
    ''' </summary>
    Private Function Fnc在庫取得(ByVal intTenpo As Integer, ByVal lngSyohn As Long) As Decimal
        Dim udtFind As DataRow             '検索用変数

        ' The default of 0 means missing stock prints as zero rather than blank.
        Fnc在庫取得 = 0

        ' The array is sized 1, so it holds two elements, indexes 0 and 1, one per primary key
        ' column.
        Dim objArray(1) As Object
        objArray(0) = intTenpo
        objArray(1) = lngSyohn

        udtFind = gdtbSyohn_H.Rows.Find(objArray)
        If udtFind Is Nothing Then
        Else
            Fnc在庫取得 = CDec(udtFind("ZAIKO"))
        End If

        Exit Function

    End Function

    ''' <summary>
    ''' Adds a bookmark for each detail line, built from the texts currently held by the store,
    ''' parent product and child product controls.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' The backslashes split the bookmark into levels: store, then parent product, then child
        ' product. Lines sharing the same store and parent text fall under the same upper entries,
        ' and product names are trimmed so trailing padding does not create separate entries.
        Me.Detail.AddBookmark("(店舗:" & lblTENPOCD.Text & ")" & lblTENPONM.Text & "\" & "(親商品:" & lblSYOHN.Text & ")" & lblSYOHNNM.Text.Trim & "\" & "(子商品:" & lblJAN.Text & ")" & lblJANNM.Text.Trim)
    End Sub
    ''' <summary>
    ''' Builds the search-condition header in three steps: collect one row per active condition,
    ''' sort the rows by POSY, then write them into the numbered label sets. It then fills the three
    ''' radio-box summary labels and the two rows of column headers.
    ''' </summary>
    Private Sub sub検索条件設定処理()

        Dim dtbTitle As New DataTable
        Dim dtbtitle_K As DataTable
        Dim i As Integer
        Dim strSort As String = " POSY "

        '検索条件抽出
        Call subdtbTitle_New_Set(dtbTitle)
        ' Starts at -1 because Sub検索条件格納 adds 1 before each row it appends, so i ends as the index
        ' of the last row. It stays -1 when no condition is active, and the loop in Sub検索条件設定 then
        ' does not run.
        i = -1
        Call Sub検索条件格納(dtbTitle, i)

        '設順(KEY)に順に並び替える
        Dim dstV As DataView = dtbTitle.DefaultView
        dtbtitle_K = dtbTitle.Clone

        dstV.Sort = strSort

        For Each drownView As DataRowView In dstV
            dtbtitle_K.ImportRow(drownView.Row)
        Next

        ' The unsorted table is cleared and replaced by the sorted copy. i is still valid because
        ' sorting changes order, not count.
        dtbTitle.Clear()
        dtbTitle = dtbtitle_K
        Call Sub検索条件設定(dtbTitle, i)
        dtbTitle = Nothing

        Dim j As Integer

        ' ＜在庫印字区分１＞
        j = 2
        ' The label is made visible only when the entry's flag is 1. Otherwise its visibility and
        ' text stay as designed.
        If gudtラジオボックス項目Data(j).mintFlag = 1 Then
            lbl11.Visible = True
            ' Only types 1 to 8 set the text. Any other type leaves the label visible with its
            ' designed text.
            Select Case gintRbn2_Type
                Case 1
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm1
                Case 2
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm2
                Case 3
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm3
                Case 4
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm4
                Case 5
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm5
                Case 6
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm6
                Case 7
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm7
                Case 8
                    lbl11.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm8
            End Select
        End If

        ' ＜出荷(売上)印字区分＞
        j = 1
        If gudtラジオボックス項目Data(j).mintFlag = 1 Then
            lbl12.Visible = True
            Select Case gintRbn1_Type
                Case 1
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm1
                Case 2
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm2
                Case 3
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm3
                Case 4
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm4
                Case 5
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm5
                Case 6
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm6
                Case 7
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm7
                Case 8
                    lbl12.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm8
            End Select
        End If
        ' ＜金額印字区分＞
        j = 3
        If gudtラジオボックス項目Data(j).mintFlag = 1 Then
            lbl13.Visible = True
            Select Case gintRbn3_Type
                Case 1
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm1
                Case 2
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm2
                Case 3
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm3
                Case 4
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm4
                Case 5
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm5
                Case 6
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm6
                Case 7
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm7
                Case 8
                    lbl13.Text = gudtラジオボックス項目Data(j).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(j).mstrchkNm8
            End Select
        End If

        ' 《帳票ヘッダー項目》
        Dim intI As Integer
        intI = 1
        lbl1H01.Text = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1
        lbl1H02.Text = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2
        lbl1H03.Text = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3
        lbl1H04.Text = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4
        lbl1H05.Text = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5
        lbl1H06.Text = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6
        lbl1H07.Text = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7

        intI = 2
        lbl2H01.Text = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1
        lbl2H02.Text = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2
        lbl2H03.Text = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3
        lbl2H04.Text = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4
        lbl2H05.Text = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5
        lbl2H06.Text = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6
        lbl2H07.Text = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7
        lbl2H08.Text = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 '現在庫

    End Sub

    ''' <summary>
    ''' Defines the schema of the condition table. The defaults let a row added without TO or TOFLAG
    ''' print an empty To and count as having no range.
    ''' </summary>
    Private Sub subdtbTitle_New_Set(ByRef dtbtitle As DataTable)

        ' Clear removes rows only. The caller passes a new, empty table, so the Add calls below
        ' must not meet existing columns of the same names.
        dtbtitle.Clear()
        dtbtitle.Columns.Add("NAME", GetType(System.String))
        dtbtitle.Columns.Add("POSY", GetType(System.Int32))
        dtbtitle.Columns.Add("FROM", GetType(System.String))
        ' The column is named "To", while the rows are written with "TO". Column lookup by name in
        ' a DataTable falls back to a case-insensitive match, so both refer to this column.
        dtbtitle.Columns.Add("To", GetType(System.String))
        dtbtitle.Columns.Add("TOFLAG", GetType(System.Int32))

        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

    End Sub
    ''' <summary>
    ''' Walks all 23 print-range items of gFrmプリント範囲 and appends one condition row for each active
    ''' range, taking the name with "*" removed, the From and To texts from the form, and the item's
    ''' To flag. intJ is increased once per appended row, so on return it is the last row index.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        Dim dtrow As DataRow
        Dim i As Integer
        For i = 1 To 23

            ' The With block binds item i. Inside Select Case, the case number is the same item
            ' index, so each case reads its own item's flag, name and POSY.
            With gFrmプリント範囲.gudt項目Data(i)

                Select Case i
                    '-----------------------------------------------------
                    Case 1 '店舗
                        '-----------------------------------------------------

                        If .mintFlag = 1 Or gintIni処理店舗 <> 99999 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt店舗From.Text
                            If gintIni処理店舗 = 99999 Then
                                dtrow("TO") = gFrmプリント範囲.txt店舗To.Text
                                dtrow("TOFLAG") = .mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        ' Flag 10 or 11 adds a row whose From is the fixed text "自由選択" with no
                        ' range. This check is separate from the one above, so a fixed store with
                        ' flag 10 appends two rows.
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = "自由選択"
                            dtrow("TO") = ""
                            dtrow("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 2 '年月
                        '-----------------------------------------------------
                        If gFrmプリント範囲.lbl年月.Visible = True Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt年月From.Text
                            dtrow("TO") = gFrmプリント範囲.txt年月To.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 3 '日付
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")

                            dtrow("FROM") = gFrmプリント範囲.txt日付From.Text
                            ' To and its flag are taken only when the date To box is visible on
                            ' the form. Otherwise the row prints a single date.
                            If gFrmプリント範囲.txt日付To.Visible = True Then
                                dtrow("TO") = gFrmプリント範囲.txt日付To.Text
                                dtrow("TOFLAG") = .mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 4 '大分類
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt大分類From.Text
                            dtrow("TO") = gFrmプリント範囲.txt大分類To.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If

                        '-----------------------------------------------------
                    Case 5 '分類
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt分類From.Text
                            dtrow("TO") = gFrmプリント範囲.txt分類To.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 6 '部門
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt部門From.Text
                            dtrow("TO") = gFrmプリント範囲.txt部門To.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        ' Department, supplier, maker and season use the same flag 10/11 rule as
                        ' store, giving a "自由選択" row with no range.
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = "自由選択"
                            dtrow("TO") = ""
                            dtrow("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrow)
                        End If

                        '-----------------------------------------------------
                    Case 7 '仕入先
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            dtrow("TO") = gFrmプリント範囲.txt仕入先To.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = "自由選択"
                            dtrow("TO") = ""
                            dtrow("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 8 'メーカー
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            dtrow("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = "自由選択"
                            dtrow("TO") = ""
                            dtrow("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 9 '商品
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt商品From.Text
                            dtrow("TO") = gFrmプリント範囲.txt商品To.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 10 '得意先
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt得意先From.Text
                            dtrow("TO") = gFrmプリント範囲.txt得意先To.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 11 '担当者
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt担当者From.Text
                            dtrow("TO") = gFrmプリント範囲.txt担当者To.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 12 'クラス
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            dtrow("TO") = gFrmプリント範囲.txtクラスTo.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 13 '委託
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt委託From.Text
                            dtrow("TO") = gFrmプリント範囲.txt委託To.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 14 'レポート項目
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            dtrow("TO") = gFrmプリント範囲.txtレポートTo.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 15 'レジ項目
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            dtrow("TO") = gFrmプリント範囲.txtレジTo.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 16 '品番
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt品番From.Text
                            dtrow("TO") = gFrmプリント範囲.txt品番to.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 17 'カラー
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            dtrow("TO") = gFrmプリント範囲.txtカラーTo.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 18 'サイズ
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            dtrow("TO") = gFrmプリント範囲.txtサイズTo.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 19 '季節
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt季節From.Text
                            dtrow("TO") = gFrmプリント範囲.txt季節To.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        If .mintFlag = 10 Or .mintFlag = 11 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = "自由選択"
                            dtrow("TO") = ""
                            dtrow("TOFLAG") = 0
                            dtbTitle.Rows.Add(dtrow)
                        End If

                        '-----------------------------------------------------
                    Case 20 '日付１
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt年月日From.Text
                            dtrow("TO") = gFrmプリント範囲.txt年月日To.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 21 '日付２
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            dtrow("TO") = gFrmプリント範囲.txt年月日２To.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 22 '日付３
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            dtrow("TO") = gFrmプリント範囲.txt年月日３To.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                    Case 23 '日付４
                        '-----------------------------------------------------
                        If .mintFlag = 1 Then
                            intJ = intJ + 1
                            dtrow = dtbTitle.NewRow()
                            dtrow("POSY") = .mintPosY
                            dtrow("NAME") = Replace(.mstrName, "*", "")
                            dtrow("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            dtrow("TO") = gFrmプリント範囲.txt年月日４To.Text
                            dtrow("TOFLAG") = .mintToTxtFlag
                            dtbTitle.Rows.Add(dtrow)
                        End If
                        '-----------------------------------------------------
                End Select '項目別


            End With

        Next

    End Sub

    ''' <summary>
    ''' Writes row i of the sorted table into label set i+1 for rows 0 to 9. Rows from index 10 on
    ''' are read but have no case, so nothing is shown for them. The labels are only ever made
    ''' visible here, never hidden.
    ''' </summary>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        Dim i As Integer
        Dim row As DataRow

        ' intmax is the last row index from Sub検索条件格納. At -1 the loop does not run and every
        ' condition label keeps its designed state.
        For i = 0 To intmax
            row = dtbTitle.Rows(i)
            Select Case i

                Case 0
                    ' The separator and the To label appear only when TOFLAG is 1. Name and From
                    ' are shown for every row.
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl1Kara.Visible = True
                        lbl1To.Visible = True
                        lbl1To.Text = CStr(row("TO"))
                    End If
                    lbl1.Visible = True
                    lbl1From.Visible = True
                    lbl1.Text = CStr(row("NAME"))
                    lbl1From.Text = CStr(row("FROM"))
                    '-----------------------------------------------------
                Case 1
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl2Kara.Visible = True
                        lbl2To.Visible = True
                        lbl2To.Text = CStr(row("TO"))
                    End If
                    lbl2.Visible = True
                    lbl2From.Visible = True
                    lbl2.Text = CStr(row("NAME"))
                    lbl2From.Text = CStr(row("FROM"))
                    '-----------------------------------------------------
                Case 2
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl3Kara.Visible = True
                        lbl3To.Visible = True
                        lbl3To.Text = CStr(row("TO"))
                    End If
                    lbl3.Visible = True
                    lbl3From.Visible = True
                    lbl3.Text = CStr(row("NAME"))
                    lbl3From.Text = CStr(row("FROM"))
                    '-----------------------------------------------------
                Case 3
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl4Kara.Visible = True
                        lbl4To.Visible = True
                        lbl4To.Text = CStr(row("TO"))
                    End If
                    lbl4.Visible = True
                    lbl4From.Visible = True
                    lbl4.Text = CStr(row("NAME"))
                    lbl4From.Text = CStr(row("FROM"))
                    '-----------------------------------------------------
                Case 4
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl5Kara.Visible = True
                        lbl5To.Visible = True
                        lbl5To.Text = CStr(row("TO"))
                    End If
                    lbl5.Visible = True
                    lbl5From.Visible = True
                    lbl5.Text = CStr(row("NAME"))
                    lbl5From.Text = CStr(row("FROM"))
                    '-----------------------------------------------------
                Case 5
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl6Kara.Visible = True
                        lbl6To.Visible = True
                        lbl6To.Text = CStr(row("TO"))
                    End If
                    lbl6.Visible = True
                    lbl6From.Visible = True
                    lbl6.Text = CStr(row("NAME"))
                    lbl6From.Text = CStr(row("FROM"))
                    '-----------------------------------------------------
                Case 6
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl7Kara.Visible = True
                        lbl7To.Visible = True
                        lbl7To.Text = CStr(row("TO"))
                    End If
                    lbl7.Visible = True
                    lbl7From.Visible = True
                    lbl7.Text = CStr(row("NAME"))
                    lbl7From.Text = CStr(row("FROM"))
                    '-----------------------------------------------------
                Case 7
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl8Kara.Visible = True
                        lbl8To.Visible = True
                        lbl8To.Text = CStr(row("TO"))
                    End If
                    lbl8.Visible = True
                    lbl8From.Visible = True
                    lbl8.Text = CStr(row("NAME"))
                    lbl8From.Text = CStr(row("FROM"))
                    '-----------------------------------------------------
                Case 8
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl9Kara.Visible = True
                        lbl9To.Visible = True
                        lbl9To.Text = CStr(row("TO"))
                    End If
                    lbl9.Visible = True
                    lbl9From.Visible = True
                    lbl9.Text = CStr(row("NAME"))
                    lbl9From.Text = CStr(row("FROM"))
                    '-----------------------------------------------------
                Case 9
                    If CInt(row("TOFLAG")) = 1 Then
                        lbl10Kara.Visible = True
                        lbl10To.Visible = True
                        lbl10To.Text = CStr(row("TO"))
                    End If
                    lbl10.Visible = True
                    lbl10From.Visible = True
                    lbl10.Text = CStr(row("NAME"))
                    lbl10From.Text = CStr(row("FROM"))
                    '-----------------------------------------------------
            End Select
        Next
    End Sub
End Class
