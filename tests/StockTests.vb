'************************************************************************************************
'*　在庫：在庫基準日の在庫（clsTANAKAN_SUB と集計明細）、並び順、在庫なしの列、集計の中止
'************************************************************************************************
<Collection("program")>
Public Class StockTests

    ''' <summary>ＣＳＶの明細行の 店舗,親商品,子商品,在庫</summary>
    Private Function Stock(ByVal strPath As String) As String()
        ' Skips three lines; the third of them is the column header. From each remaining line it
        ' takes comma fields 0, 2, 15 and 28: store, parent product, child product and stock.
        Return Lines(strPath).Skip(3).Select(Function(l) String.Join(",", {0, 2, 15, 28}.Select(Function(i) l.Split(","c)(i)))).ToArray()
    End Function

    <Fact>
    Public Sub 在庫取得すると基準日の在庫を店舗_部門_親商品_行の順に書く()
        Dim strDir As String = TempDir()
        Dim strTitle As String = ""
        ' Moves two store-2 parent products to 部門 30 and 20, so that 部門 order within store 2 shows
        ' as 4901000000013 before 4901000000011. Finally restores 部門 10 and 30 even if the run
        ' fails.
        Sql("UPDATE SYOHN SET BUMON = 30 WHERE TENPO = 2 AND CD = 4901000000011; UPDATE SYOHN SET BUMON = 20 WHERE TENPO = 2 AND CD = 4901000000013")
        Try
            IniReset()
            IO.File.Delete(gstrDefFile)
            ' With chk1_1 checked, one run writes three CSVs: base date 2026/12/14, base date
            ' 2026/12/15, and 2026/12/15 limited to one parent product.
            Run("", WaitShown(), Act(Sub() Dlg().chk1_1.Checked = True),
                Input(Function() Dlg().txt日付From, "2026/12/14"), Key(Keys.F8), SaveAs(IO.Path.Combine(strDir, "14.csv")),
                Input(Function() Dlg().txt日付From, "2026/12/15"), Key(Keys.F8), SaveAs(IO.Path.Combine(strDir, "15.csv")),
                Input(Function() Dlg().txt商品From, "4901000000011"), Input(Function() Dlg().txt商品To, "4901000000011"),
                Key(Keys.F8), SaveAs(IO.Path.Combine(strDir, "1set.csv")), Key(Keys.F1))
        Finally
            Sql("UPDATE SYOHN SET BUMON = 10 WHERE TENPO = 2 AND CD = 4901000000011; UPDATE SYOHN SET BUMON = 30 WHERE TENPO = 2 AND CD = 4901000000013")
        End Try
        ' The header line ends with the 在庫 column followed by a trailing comma.
        Assert.EndsWith(",売価(税込),在庫,", Lines(IO.Path.Combine(strDir, "15.csv"))(2))
        Assert.Equal({"1,4901000000011,4901000000101,37", "1,4901000000011,4901000000102,36", "1,4901000000012,4901000000103,20",
                      "1,4901000000012,4901000000104,0", "1,4901000000012,4901000000105,12", "2,4901000000013,4901000000106,12",
                      "2,4901000000013,4901000000107,9", "2,4901000000011,4901000000101,30", "2,4901000000011,4901000000102,0"}, Stock(IO.Path.Combine(strDir, "15.csv")))
        ' Row index 7, store 2 with parent 4901000000011 and child 4901000000101, is expected to
        ' read 40 on 12/14 against 30 on 12/15, so the stock follows the base date.
        Assert.Equal("2,4901000000011,4901000000101,40", Stock(IO.Path.Combine(strDir, "14.csv"))(7))
        '親商品の範囲は子商品の在庫を絞らない
        Assert.Equal({"1,4901000000011,4901000000101,37", "1,4901000000011,4901000000102,36", "2,4901000000011,4901000000101,30",
                      "2,4901000000011,4901000000102,0"}, Stock(IO.Path.Combine(strDir, "1set.csv")))
    End Sub

    <Fact>
    Public Sub 在庫取得のＰＤＦには現在庫の列が出る()
        Dim strDir As String = TempDir()
        IniReset()
        Run("", WaitShown(), Act(Sub() Dlg().chk1_1.Checked = True), Input(Function() Dlg().txt日付From, "2026/12/15"),
            Key(Keys.F7), SaveAs(IO.Path.Combine(strDir, "z.pdf")), Key(Keys.F1))
        Dim psi As New Diagnostics.ProcessStartInfo("pdftotext", "-layout """ & IO.Path.Combine(strDir, "z.pdf") & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Dim strText As String = Diagnostics.Process.Start(psi).StandardOutput.ReadToEnd()
        Assert.Contains("現在庫", strText)
        ' Checks the チョコレート row's figures in column order up to its stock.
        Assert.Matches("チョコレート\s+2\s+150\.00\s+162\.00\s+250\s+270\s+37", strText)
    End Sub

    <Fact>
    Public Sub 在庫集計を中止すると出力しない()
        Dim strDir As String = TempDir()
        Dim blnSaveDialog As Boolean
        ' The CSV path points at the empty temp folder, so any written file would show up there.
        IniReset("XmlCSV_WRITE_Last", "0", "XmlCSV_WRITE_PATH", strDir)
        '集計画面が出たらすぐに中止を押す
        Run("", WaitShown(), Act(Sub() Dlg().chk1_1.Checked = True),
            Act(Sub() AddHandler gFrm集計明細.VisibleChanged, Sub() If gFrm集計明細.Visible Then Click(gFrm集計明細, "中止")),
            Key(Keys.F8),
            Act(Sub()
                    ' Any open save dialog is cancelled and recorded; after 中止, none is expected,
                    ' and the folder must stay empty.
                    For Each frm As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "DialogForm").ToArray()
                        blnSaveDialog = True
                        Click(frm, "Cancel")
                    Next
                End Sub),
            Key(Keys.F1))
        Assert.False(blnSaveDialog)
        Assert.Empty(IO.Directory.GetFiles(strDir))
    End Sub

    <Fact>
    Public Sub 端末の在庫取得対象は前の対象を置き換える()
        ' Runs directly on the UI thread without Run. The module is reinitialised and gobjCommDB
        ' is opened by hand, then fncTANAKAN_MT1251_SET is called twice for terminal 9, the second
        ' time with only the store-2 row.
        OnUI(Sub()
                 IniReset()
                 GetType(ModM1251_Main).TypeInitializer.Invoke(Nothing, Nothing)
                 gobjCommDB.mstrPATH = gstrDir
                 gobjCommDB.pfc共通開始(Nothing)
                 gobjCommDB.pfcDBOpen()
                 Dim dtb As New DataTable
                 dtb.Columns.Add("TENPO", GetType(Integer))
                 dtb.Columns.Add("SYOHN", GetType(Long))
                 Dim obj As New clsTANAKAN_SUB.mclsTANAKAN_SUB With {.mintKAISYA = 1, .mintTENPO = 1, .mintTNMTNO = 9}
                 dtb.Rows.Add(1, 4901000000101L)
                 dtb.Rows.Add(2, 4901000000106L)
                 Assert.True(obj.fncTANAKAN_MT1251_SET(dtb))
                 dtb.Rows.RemoveAt(0)
                 Assert.True(obj.fncTANAKAN_MT1251_SET(dtb))
                 ' Filters on store 1 and terminal 9, matching mintTENPO and mintTNMTNO. Only the
                 ' row from the second call is expected to remain.
                 Dim dtbWk As DataTable = clsCommDB.fncSelect(gobjCommDB.mcnnMate, "SELECT TENPO, SYOHN FROM TANAKAN_WK WHERE TTENPO = 1 AND TNMTNO = 9")
                 Assert.Equal({"2:4901000000106"}, dtbWk.Rows.Cast(Of DataRow).Select(Function(r) r("TENPO") & ":" & r("SYOHN")))
                 gobjCommDB.mcnnMate.Close()
             End Sub)
    End Sub

End Class
