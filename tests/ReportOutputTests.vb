'************************************************************************************************
'*　帳票出力：F5 プレビュー、F6 即印字（設定のプリンター）、F7 ＰＤＦ、Shift+F5 設定
'************************************************************************************************
<Collection("program")>
Public Class ReportOutputTests

    ''' <summary>pdftotext で読んだＰＤＦの文字</summary>
    Private Function PdfText(ByVal strPath As String) As String
        ' -layout keeps each printed row on one text line, which the regex checks on rows depend
        ' on; "-" sends the text to standard output.
        Dim psi As New Diagnostics.ProcessStartInfo("pdftotext", "-layout """ & strPath & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Using prc As Diagnostics.Process = Diagnostics.Process.Start(psi)
            Dim strText As String = prc.StandardOutput.ReadToEnd()
            ' All output is read before waiting for exit, so a full pipe cannot stall pdftotext.
            prc.WaitForExit()
            Return strText
        End Using
    End Function

    <Fact>
    Public Sub F5で店舗ごとに親商品と子商品の帳票をプレビューする()
        Dim intPages As Integer
        Dim lstMark As New List(Of String)
        IniReset()
        IO.File.Delete(gstrDefFile)
        ' With default settings, F5 opens mFrmRptPrint. Its document is expected to have 2 pages
        ' and 9 bookmarks, each a store\parent\child path, with the first bookmark on page 1 and
        ' the last on page 2.
        Run("", WaitShown(), Key(Keys.F5),
            OnForm("mFrmRptPrint", Sub(frm)
                                      Dim doc = CType(frm, mFrmRptPrint).Viewer1.Document
                                      intPages = doc.Pages.Count
                                      lstMark.AddRange(doc.Bookmarks.Select(Function(b) b.PageNumber & ":" & b.Label))
                                      ' Closing the preview returns to the main screen so the F1
                                      ' step can end the run.
                                      frm.Close()
                                  End Sub),
            Key(Keys.F1))
        Assert.Equal(2, intPages)
        Assert.Equal(9, lstMark.Count)
        Assert.Equal("1:(店舗:1)本店\(親商品:4901000000011)お菓子ギフトセット\(子商品:4901000000101)チョコレート", lstMark(0))
        Assert.Equal("2:(店舗:2)駅前店\(親商品:4901000000013)冬物衣料セット\(子商品:4901000000107)マフラー", lstMark(8))
    End Sub

    <Fact>
    Public Sub F7で選んだファイルにＰＤＦを書き_取消なら書かない()
        Dim strDir As String = TempDir()
        Dim strMsg As String = ""
        IniReset("XmlPDF_PATH", strDir)
        ' The first F7 saves set.pdf. The second F7 is cancelled, which must leave no file and the
        ' cancel message on the panel.
        Run("", WaitShown(),
            Key(Keys.F7), SaveAs(IO.Path.Combine(strDir, "set.pdf")),
            Key(Keys.F7), SaveAs(Nothing), Act(Sub() strMsg = FpMsg()),
            Key(Keys.F1))
        Assert.Equal({"set.pdf"}, IO.Directory.GetFiles(strDir).Select(Function(f) IO.Path.GetFileName(f)))
        Assert.Equal("書出しを中止しました。", strMsg)
        Dim strText As String = PdfText(IO.Path.Combine(strDir, "set.pdf"))
        For Each strWord As String In {"セットマスター一覧表", "本店", "駅前店", "洗剤詰合せセット", "台所用洗剤", "1,320.00", "4901000000107", "総頁:"}
            Assert.Contains(strWord, strText)
        Next
        ' With the checkbox cleared, the report has no 現在庫 column; StockTests checks that it
        ' appears when chk1_1 is checked.
        Assert.DoesNotContain("現在庫", strText)
    End Sub

    <Fact>
    Public Sub ShiftF5で選んだプリンターにF6で印刷し_終了で設定に残す()
        ' The test expects a printout to the printer named PDF to land as a new file under
        ' HOME/PDF, so the files there are counted first.
        Dim strOut As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        IO.Directory.CreateDirectory(strOut)
        Dim intBefore As Integer = IO.Directory.GetFiles(strOut).Length
        IniReset()
        ' Shift+F5 opens FrmMT1251_設定, where PDF is chosen; F6 prints to it, and F1 saves the
        ' choice to the settings.
        Run("", WaitShown(),
            Key(Keys.F5 Or Keys.Shift), OnForm("FrmMT1251_設定", Sub(frm)
                                                                   CType(frm, FrmMT1251_設定).cboプリンター.SelectedItem = "PDF"
                                                                   Click(frm, "設定")
                                                               End Sub),
            Key(Keys.F6), Key(Keys.F1))
        Assert.Equal("PDF", IniValue("Xmlプリンター"))
        Dim datLimit As Date = Now.AddSeconds(30)
        ' The printed file appears some time after the run ends, so the folder is polled for up to
        ' 30 seconds.
        Do While IO.Directory.GetFiles(strOut).Length = intBefore AndAlso Now < datLimit
            Threading.Thread.Sleep(300)
        Loop
        Assert.Equal(intBefore + 1, IO.Directory.GetFiles(strOut).Length)
    End Sub

End Class
