'************************************************************************************************
'*　ＣＳＶ出力と読込み条件：範囲、自由選択、該当なし、取消、前回フォルダー、店舗ロック、処理店舗
'************************************************************************************************
<Collection("program")>
Public Class CsvConditionTests

    ''' <summary>ＣＳＶの明細行（3 行目から）の 店舗,親商品,行 と 子商品</summary>
    Private Function Rows(ByVal strPath As String) As String()
        ' Skips the title, the blank line and the column header, then keeps columns 0, 2, 14 and
        ' 15 of each row, which the header names store, parent item, line and child item.
        Return Lines(strPath).Skip(3).Select(Function(l) String.Join(",", {0, 2, 14, 15}.Select(Function(i) l.Split(","c)(i)))).ToArray()
    End Function

    <Fact>
    Public Sub F8で見出しと列名と子商品ごとの行をShiftJISで書く()
        Dim strDir As String = TempDir()
        IniReset()
        IO.File.Delete(gstrDefFile)
        Run("", WaitShown(), Key(Keys.F8), SaveAs(IO.Path.Combine(strDir, "set.csv")), Key(Keys.F1))
        Dim strLine() As String = Lines(IO.Path.Combine(strDir, "set.csv"))
        ' Twelve lines are the three heading lines plus nine detail rows, one for each child item;
        ' every line, the header included, ends with a comma.
        Assert.Equal(12, strLine.Length)
        Assert.Equal("セットマスター一覧表(MT1251)", strLine(0))
        Assert.Equal("", strLine(1))
        Assert.Equal("店舗,店舗名称,親商品,商品名称,部門,部門名称,仕入先,仕入先名称,メーカー,メーカー名称,原価,原価(税込),売価,売価(税込),行,子商品,商品名称,部門,部門名称,仕入先,仕入先名称,メーカー,メーカー名称,数量,原価,原価(税込),売価,売価(税込),", strLine(2))
        ' Costs keep two decimals (900.50, taxed 990.55), while selling prices are whole numbers:
        ' the child's taxed 217.80 from the set master read appears here as 218.
        Assert.Equal("1,本店,4901000000012,洗剤詰合せセット,20,日用品,200,関西物産,2000,みどり化成,900.50,990.55,1500,1650,3,4901000000105,台所用洗剤,20,日用品,200,関西物産,2000,みどり化成,3,120.00,132.00,198,218,", strLine(7))
        Assert.Equal("2,駅前店,4901000000013,冬物衣料セット,30,衣料,300,北海商事,1000,さくら製菓,2500.00,2750.00,4980,5478,2,4901000000107,マフラー,30,衣料,300,北海商事,1000,さくら製菓,1,900.00,990.00,1780,1958,", strLine(11))
    End Sub

    <Fact>
    Public Sub 部門_仕入先_メーカー_商品_店舗の範囲で絞り_広げ直すと全件に戻る()
        Dim strDir As String = TempDir()
        ' Builds the two steps that write one CSV file: F8, then the save dialog answered with
        ' that file name in strDir.
        Dim fncOut = Function(strName As String) New Func(Of Boolean)() {Key(Keys.F8), SaveAs(IO.Path.Combine(strDir, strName))}
        IniReset()
        IO.File.Delete(gstrDefFile)
        ' Each filter is set, written out, then widened back to its full range before the next
        ' filter is narrowed, so each file reflects one filter only, and 6.csv, with every range
        ' wide, returns to all nine rows.
        Run("", {WaitShown(), Input(Function() Dlg().txt部門From, "20"), Input(Function() Dlg().txt部門To, "20")}.Concat(fncOut("1.csv")).
            Concat({Input(Function() Dlg().txt部門From, "0"), Input(Function() Dlg().txt部門To, "9999"), Input(Function() Dlg().txt仕入先From, "300"), Input(Function() Dlg().txt仕入先To, "300")}).Concat(fncOut("2.csv")).
            Concat({Input(Function() Dlg().txt仕入先From, "0"), Input(Function() Dlg().txt仕入先To, "999999"), Input(Function() Dlg().txtメーカーFrom, "2000"), Input(Function() Dlg().txtメーカーTo, "2000")}).Concat(fncOut("3.csv")).
            Concat({Input(Function() Dlg().txtメーカーFrom, "0"), Input(Function() Dlg().txtメーカーTo, "999999999"), Input(Function() Dlg().txt商品From, "4901000000011"), Input(Function() Dlg().txt商品To, "4901000000011")}).Concat(fncOut("4.csv")).
            Concat({Input(Function() Dlg().txt商品From, "0"), Input(Function() Dlg().txt商品To, "9999999999999"), Input(Function() Dlg().txt店舗From, "2"), Input(Function() Dlg().txt店舗To, "2")}).Concat(fncOut("5.csv")).
            Concat({Input(Function() Dlg().txt店舗From, "0"), Input(Function() Dlg().txt店舗To, "99999")}).Concat(fncOut("6.csv")).
            Concat({Key(Keys.F1)}).ToArray())
        Assert.Equal({"1,4901000000012,1,4901000000103", "1,4901000000012,2,4901000000104", "1,4901000000012,3,4901000000105"}, Rows(IO.Path.Combine(strDir, "1.csv")))
        Assert.Equal({"2,4901000000013,1,4901000000106", "2,4901000000013,2,4901000000107"}, Rows(IO.Path.Combine(strDir, "2.csv")))
        Assert.Equal(Rows(IO.Path.Combine(strDir, "1.csv")), Rows(IO.Path.Combine(strDir, "3.csv")))
        ' The product range matches the parent code, so the 4901000000011 set comes out for both
        ' stores with all of its child lines.
        Assert.Equal({"1,4901000000011,1,4901000000101", "1,4901000000011,2,4901000000102", "2,4901000000011,1,4901000000101", "2,4901000000011,2,4901000000102"}, Rows(IO.Path.Combine(strDir, "4.csv")))
        Assert.Equal({"2,4901000000011,1,4901000000101", "2,4901000000011,2,4901000000102", "2,4901000000013,1,4901000000106", "2,4901000000013,2,4901000000107"}, Rows(IO.Path.Combine(strDir, "5.csv")))
        Assert.Equal(9, Rows(IO.Path.Combine(strDir, "6.csv")).Length)
    End Sub

    <Fact>
    Public Sub 自由選択した部門とメーカーのコードだけを読む()
        Dim strDir As String = TempDir()
        ' Rewrites the defaults file before the run: in the department and maker entries, the 0001
        ' after Dummy and the next field becomes 0010 and 0011, with the captured prefix kept
        ' through ${1}.
        DefEdit(Function(strDef) Text.RegularExpressions.Regex.Replace(Text.RegularExpressions.Regex.Replace(strDef, "(<Xml部門>Dummy,[^,]*,)0001", "${1}0010"),
                                    "(<Xmlメーカー>Dummy,[^,]*,)0001", "${1}0011"))
        ' Clicks the free-selection button with the given number, then, on the selection form that
        ' opens, ticks the given list rows and presses 決定.
        Dim fncPick = Function(intI As Integer, strForm As String, intRows() As Integer) New Func(Of Boolean)() {
            Act(Sub() CType(Dlg().Controls("btnFree" & intI), Button).PerformClick()),
            OnForm(strForm, Sub(frm)
                                For Each intRow As Integer In intRows
                                    CType(frm, Frm自由選択).clbList.SetItemChecked(intRow, True)
                                Next
                                Click(frm, "決定")
                            End Sub)}
        Run("", {WaitShown()}.Concat(fncPick(6, "Frm部門選択", {0, 2})).Concat(fncPick(8, "Frmメーカー選択", {0})).
            Concat({Key(Keys.F8), SaveAs(IO.Path.Combine(strDir, "free.csv")), Key(Keys.F1)}).ToArray())
        IO.File.Delete(gstrDefFile)
        ' Only sets in the ticked departments and makers are written, so store 1's 4901000000012
        ' set is left out.
        Assert.Equal({"1,4901000000011,1,4901000000101", "1,4901000000011,2,4901000000102", "2,4901000000011,1,4901000000101",
                      "2,4901000000011,2,4901000000102", "2,4901000000013,1,4901000000106", "2,4901000000013,2,4901000000107"}, Rows(IO.Path.Combine(strDir, "free.csv")))
    End Sub

    <Fact>
    Public Sub 該当なしはメッセージ15でファイルなし_保存の取消は何も書かない()
        Dim strDir As String = TempDir()
        Dim strMsg As String = ""
        IniReset("XmlCSV_WRITE_Last", "0", "XmlCSV_WRITE_PATH", strDir)
        IO.File.Delete(gstrDefFile)
        ' Run returns the messages answered along the way; only the no-data message for store 3
        ' appears, while the notice for the cancelled save is read from FpMsg.
        Dim lstMsg = Run("", WaitShown(),
            Input(Function() Dlg().txt店舗From, "3"), Input(Function() Dlg().txt店舗To, "3"), Key(Keys.F8), Answer("OK"),
            Input(Function() Dlg().txt店舗From, "0"), Input(Function() Dlg().txt店舗To, "99999"), Key(Keys.F8), SaveAs(Nothing), Act(Sub() strMsg = FpMsg()),
            Key(Keys.F1))
        Assert.Equal({"該当するデータがありません。"}, lstMsg)
        Assert.Equal("ＣＳＶ書出しを中止しました。", strMsg)
        ' Neither the empty result nor the cancelled save leaves a file in the folder.
        Assert.Empty(IO.Directory.GetFiles(strDir))
    End Sub

    <Fact>
    Public Sub 書いたフォルダーを次の保存で出し_終了で設定に残す()
        Dim strDir As String = TempDir()
        Dim strOffered As String = ""
        IniReset("XmlCSV_WRITE_Last", "1")
        ' The second F8 opens the save dialog again; its initial folder is read through the dialog
        ' form's private owner field, and the dialog is then cancelled.
        Run("", WaitShown(), Key(Keys.F8), SaveAs(IO.Path.Combine(strDir, "a.csv")),
            Key(Keys.F8), OnForm("DialogForm", Sub(frm) strOffered = CType(frm.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm), FileDialog).InitialDirectory),
            SaveAs(Nothing), Key(Keys.F1))
        Assert.Equal(strDir, strOffered)
        Assert.Equal(strDir, IniValue("XmlCSV_WRITE_PATHLast"))
    End Sub

    <Fact>
    Public Sub 店舗ロックでは店舗欄を隠し店舗列を空にする()
        Dim strDir As String = TempDir()
        Dim blnShown As Boolean = True
        ' Copies store 1's items and set rows to store 0 and sets VALUE1 of SNAME row 999/40 to 1;
        ' the Finally block undoes all three, so the shared database is restored even when Run
        ' fails.
        Sql("INSERT INTO SYOHN SELECT KAISYA, 0, CD, NM, BUMON, SIIRE, MAKER, DKIN, DKINS, UKIN, UKINS FROM SYOHN WHERE TENPO = 1;" &
            "INSERT INTO SETMF SELECT KAISYA, 0, OYA, GYO, KO, KOSU FROM SETMF WHERE TENPO = 1; UPDATE SNAME SET VALUE1 = 1 WHERE MAIN = 999 AND SUB = 40")
        Try
            IniReset()
            Run("", WaitShown(), Act(Sub() blnShown = Dlg().txt店舗From.Visible Or Dlg().txt店舗To.Visible),
                Key(Keys.F8), SaveAs(IO.Path.Combine(strDir, "lock.csv")), Key(Keys.F1))
        Finally
            Sql("DELETE FROM SETMF WHERE TENPO = 0; DELETE FROM SYOHN WHERE TENPO = 0; UPDATE SNAME SET VALUE1 = 0 WHERE MAIN = 999 AND SUB = 40")
        End Try
        Assert.False(blnShown)
        Dim strLine() As String = Lines(IO.Path.Combine(strDir, "lock.csv")).Skip(3).ToArray()
        ' The five rows are store 1's five child lines copied to store 0, each starting with an
        ' empty store code and name.
        Assert.Equal(5, strLine.Length)
        Assert.All(strLine, Sub(l) Assert.StartsWith(",,49010000000", l))
    End Sub

    <Fact>
    Public Sub 処理店舗が決まっていればその店舗だけを読む()
        Dim strDir As String = TempDir()
        IniReset("Xml処理店舗", "2")
        Run("", WaitShown(), Key(Keys.F8), SaveAs(IO.Path.Combine(strDir, "fix.csv")), Key(Keys.F1))
        ' Store 2 holds four child lines in this data (two sets of two lines each), and with 処理店舗
        ' set to 2 only these are read.
        Assert.Equal({"2", "2", "2", "2"}, Rows(IO.Path.Combine(strDir, "fix.csv")).Select(Function(k) k.Split(","c)(0)))
    End Sub

End Class
