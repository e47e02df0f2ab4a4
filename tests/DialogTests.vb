'************************************************************************************************
'*　プリント範囲指定画面：起動、画面定義、入力チェック、中止、担当者、終了
'************************************************************************************************
<Collection("program")>
Public Class DialogTests

    ''' <summary>
    ''' Starts with no screen-definition file, so the program has to write a fresh one; the test
    ''' reads the title, the CntHP name list, the enabled key labels and input visibility, and after
    ''' F1 expects the definition file to exist and the operator code set beforehand to still be in
    ''' the settings.
    ''' </summary>
    <Fact>
    Public Sub 起動するとヘッダーとキーと既定の項目が出て_F1で閉じて設定を書き戻す()
        Dim strTitle As String = "", strHP As String = "", strKeys As String = ""
        Dim blnShown(5) As Boolean
        IniReset("Xml担当者", "00002")
        IO.File.Delete(gstrDefFile)
        Run("", WaitShown(),
            Act(Sub()
                    With Dlg()
                        strTitle = .Text
                        strHP = String.Join("|", .CntHP.mcntHP_NAME)
                        ' Only keys 1 to 24 whose Fkey flag is set add their CntFP label, joined
                        ' in key order, so the expected string fixes both which keys are enabled
                        ' and their order.
                        strKeys = String.Join("|", Enumerable.Range(1, 24).Where(Function(i) .Fkey(i)).Select(Function(i) .CntFP.mcntFPstrB_NAME(i)))
                        ' Eight visibility flags replace the array; only the last one, txt年月日From,
                        ' is expected hidden by default.
                        blnShown = {.txt店舗From.Visible, .txt日付From.Visible, .txt部門To.Visible, .txt仕入先To.Visible, .txtメーカーTo.Visible, .txt商品To.Visible, .chk1_1.Visible, .txt年月日From.Visible}
                    End With
                End Sub),
            Key(Keys.F1))
        Assert.Equal("MT1251セットマスター一覧表", strTitle)
        ' The list has twelve entries: index 8 holds the operator code, and the last three are
        ' empty. Index 11 is the slot the definition-edit test later expects to show the printer.
        Assert.Equal("セットマスター一覧表|サンプル商事株式会社|Ver 1.0.0|店舗番号:|1|端末番号:|1|担当者:|00002|||", strHP)
        Assert.Equal("終了|中止|表示|即印字|ＰＤＦ|ＣＳＶ|担当者|設定", strKeys)
        Assert.Equal({True, True, True, True, True, True, True, False}, blnShown)
        Assert.True(IO.File.Exists(gstrDefFile))
        Assert.Equal("00002", IniValue("Xml担当者"))
    End Sub

    <Fact>
    Public Sub 店舗の大小逆_空欄_日付の誤りは出力キーでメッセージ17()
        Dim lstMsg As New List(Of String)
        ' One reusable step; each time it runs it appends the current function-panel message, so
        ' the list order follows the step order.
        Dim fncGet = Act(Sub() lstMsg.Add(FpMsg()))
        '利用者のように、出力キーの前に別の項目へ移る
        Dim fncMove = Act(Sub() Dlg().txt部門From.Focus())
        IniReset()
        ' Each bad state is entered, then focus moves away before an output key: a reversed store
        ' range 5 to 3 with F5, an empty store From with F8, and the non-existent date 2026/02/30
        ' with F7.
        Run("", WaitShown(),
            Input(Function() Dlg().txt店舗From, "5"), Input(Function() Dlg().txt店舗To, "3"), fncMove, fncGet, Key(Keys.F5), fncGet,
            Input(Function() Dlg().txt店舗To, "99999"), Input(Function() Dlg().txt店舗From, ""), fncMove, Key(Keys.F8), fncGet,
            Input(Function() Dlg().txt店舗From, "0"), Input(Function() Dlg().txt日付From, "2026/02/30"), fncMove, Key(Keys.F7), fncGet,
            Input(Function() Dlg().txt日付From, "2026/02/28"), fncMove, fncGet, Act(Sub() lstMsg.Add(Dlg().fnc入力Chk().ToString)),
            Key(Keys.F1))
        Dim strMsg17 As String = "入力に誤りがあります。入力内容を確認してください。"
        ' Expected order: the message after leaving the reversed range; message 17 after each of
        ' F5, F8 and F7; the 部門 guide once focus rests on txt部門From with all input valid; and the
        ' True returned by fnc入力Chk.
        Assert.Equal({"店舗を設定してください。　０－９９９９９", strMsg17, strMsg17, strMsg17, "部門を設定してください。　０－９９９９", "True"}, lstMsg)
    End Sub

    <Fact>
    Public Sub F3で入力が初期値に戻る()
        Dim strValues As String = ""
        IniReset()
        ' Changes four inputs and the checkbox away from their defaults before F3, so each
        ' restored value can be seen.
        Run("", WaitShown(),
            Input(Function() Dlg().txt店舗From, "2"), Input(Function() Dlg().txt部門To, "20"), Input(Function() Dlg().txt日付From, "2026/01/01"),
            Act(Sub() Dlg().chk1_1.Checked = True), Key(Keys.F3),
            Act(Sub()
                    With Dlg()
                        strValues = String.Join("|", .txt店舗From.Text, .txt店舗To.Text, .txt部門To.Text, .txt日付From.Text, .chk1_1.Checked)
                    End With
                End Sub),
            Key(Keys.F1))
        ' The defaults are store 0 to 99999, 部門To 9999, today's date formatted yyyy/MM/dd, and the
        ' checkbox cleared.
        Assert.Equal("0|99999|9999|" & Format(Now, "yyyy/MM/dd") & "|False", strValues)
    End Sub

    <Fact>
    Public Sub ShiftF1の担当者はマスターにあれば変わり終了で保存_なければ断る()
        Dim lstHP As New List(Of String)
        IniReset()
        ' Code 5 is accepted and shown zero-padded as 00005. Code 77 raises one message box, which
        ' is answered OK, and index 8 keeps 00005. F1 then saves 00005 to the settings. Run
        ' returns every message box text, so exactly one box is expected.
        Dim lstMsg = Run("", WaitShown(),
            Key(Keys.F1 Or Keys.Shift), OnForm("Frm担当者入力", Sub(frm) CType(frm, Frm担当者入力).txt担当者.Text = "5"), OnForm("Frm担当者入力", Sub(frm) Click(frm, "決定")),
            Act(Sub() lstHP.Add(Dlg().CntHP.mcntHP_NAME(8))),
            Key(Keys.F1 Or Keys.Shift), OnForm("Frm担当者入力", Sub(frm) CType(frm, Frm担当者入力).txt担当者.Text = "77"), OnForm("Frm担当者入力", Sub(frm) Click(frm, "決定")),
            Answer("OK"), Act(Sub() lstHP.Add(Dlg().CntHP.mcntHP_NAME(8))),
            Key(Keys.F1))
        Assert.Equal({"00005", "00005"}, lstHP)
        Assert.Equal({"担当者コード 77 は登録されていません。"}, lstMsg)
        Assert.Equal("00005", IniValue("Xml担当者"))
    End Sub

    <Fact>
    Public Sub 画面定義の変更は次の起動で効き_フラグ10は選択リストになる()
        Dim strHP As String = ""
        Dim blnText As Boolean = True
        Dim strButton As String = ""
        ' Besides the title and printer changes, the regex keeps the Dummy field and the next
        ' field of the Xml部門 record and replaces only the following 0001 with 0010. This flag
        ' turns the 部門 text box into the selection button btnFree6.
        DefEdit(Function(strDef) Text.RegularExpressions.Regex.Replace(strDef.Replace("セットマスター一覧表", "セット一覧（テスト）").Replace("<Xmlプリンター />", "<Xmlプリンター>PDF</Xmlプリンター>"),
                                    "(<Xml部門>Dummy,[^,]*,)0001", "${1}0010"))
        Run("", WaitShown(),
            Act(Sub()
                    strHP = Dlg().CntHP.mcntHP_NAME(0) & "|" & Dlg().CntHP.mcntHP_NAME(11)
                    blnText = Dlg().txt部門From.Visible
                End Sub),
            Act(Sub() CType(Dlg().Controls("btnFree6"), Button).PerformClick()),
            OnForm("Frm部門選択", Sub(frm)
                                   ' Only item index 1 is checked, so the button caption shows a
                                   ' count of one.
                                   CType(frm, Frm部門選択).clbList.SetItemChecked(1, True)
                                   Click(frm, "決定")
                               End Sub),
            Act(Sub() strButton = Dlg().Controls("btnFree6").Text),
            Key(Keys.F1))
        ' The edited definition is removed so the next test starts from a freshly written default.
        IO.File.Delete(gstrDefFile)
        Assert.Equal("セット一覧（テスト）|PDF", strHP)
        Assert.False(blnText)
        Assert.Equal("選択(1)…", strButton)
    End Sub

    <Fact>
    Public Sub 店舗の自由選択は選んだ店舗だけを自由選択と印字し_季節は名称の一覧を出す()
        Dim strDir As String = TempDir()
        Dim lstSeason As New List(Of String)
        ' The inner replace sets the Xml店舗 flag field from 0001 to 0011, and the outer one sets
        ' the Xml季節 field from 0000 to 0010. Each match keeps Dummy and the field after it.
        DefEdit(Function(strDef) Text.RegularExpressions.Regex.Replace(Text.RegularExpressions.Regex.Replace(strDef, "(<Xml店舗>Dummy,[^,]*,)0001", "${1}0011"),
                                    "(<Xml季節>Dummy,[^,]*,)0000", "${1}0010"))
        Run("", WaitShown(),
            Act(Sub() Dlg().Controls("btnFree19").Focus()), Act(Sub() CType(Dlg().Controls("btnFree19"), Button).PerformClick()),
            OnForm("Frm自由選択", Sub(frm)
                                   lstSeason.AddRange(CType(frm, Frm自由選択).clbList.Items.Cast(Of String))
                                   Click(frm, "決定")
                               End Sub),
            Act(Sub() CType(Dlg().Controls("btnFree1"), Button).PerformClick()),
            OnForm("Frm店舗選択", Sub(frm)
                                   ' Only the second store is checked, so the PDF must carry 駅前店
                                   ' and the 自由選択 label but not 本店.
                                   CType(frm, Frm店舗選択).clbList.SetItemChecked(1, True)
                                   Click(frm, "決定")
                               End Sub),
            Key(Keys.F7), SaveAs(IO.Path.Combine(strDir, "free.pdf")), Key(Keys.F1))
        IO.File.Delete(gstrDefFile)
        ' Each season item is its code and name separated by a space.
        Assert.Equal({"1 春", "2 夏", "3 秋", "4 冬"}, lstSeason)
        ' The trailing "-" makes pdftotext write the text to standard output, which is read as
        ' UTF-8.
        Dim psi As New Diagnostics.ProcessStartInfo("pdftotext", """" & IO.Path.Combine(strDir, "free.pdf") & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Dim strText As String = Diagnostics.Process.Start(psi).StandardOutput.ReadToEnd()
        Assert.Contains("自由選択", strText)
        Assert.Contains("駅前店", strText)
        Assert.DoesNotContain("本店", strText)
    End Sub

    <Fact>
    Public Sub 画面定義の記録が短いとメッセージ90で終わる()
        ' Cuts the Xml店舗 record down to three comma fields.
        DefEdit(Function(strDef) Text.RegularExpressions.Regex.Replace(strDef, "<Xml店舗>Dummy,[^<]*</Xml店舗>", "<Xml店舗>Dummy,店舗コード,0001</Xml店舗>"))
        ' No WaitShown step is given because the main screen never appears; the only step answers
        ' the error box.
        Dim lstMsg = Run("", Answer("OK"))
        IO.File.Delete(gstrDefFile)
        Assert.Equal({"画面定義ファイルに誤りがあります。起動できません。"}, lstMsg)
    End Sub

    <Fact>
    Public Sub コマンドラインの最初の値が処理タイプになる()
        Dim intType As Integer = -1
        IniReset()
        ' The command string is passed as the program's first argument. Only the value before the
        ' comma, 3, is expected in gint処理タイプ.
        Run("3,abc", WaitShown(), Act(Sub() intType = gint処理タイプ), Key(Keys.F1))
        Assert.Equal(3, intType)
    End Sub

End Class
