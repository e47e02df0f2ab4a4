'************************************************************************************************
'*　プリント範囲指定画面：起動、画面定義、入力チェック、中止、担当者、終了
'************************************************************************************************
<Collection("program")>
Public Class DialogTests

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
                        strKeys = String.Join("|", Enumerable.Range(1, 24).Where(Function(i) .Fkey(i)).Select(Function(i) .CntFP.mcntFPstrB_NAME(i)))
                        blnShown = {.txt店舗From.Visible, .txt日付From.Visible, .txt部門To.Visible, .txt仕入先To.Visible, .txtメーカーTo.Visible, .txt商品To.Visible, .chk1_1.Visible, .txt年月日From.Visible}
                    End With
                End Sub),
            Key(Keys.F1))
        Assert.Equal("MT1251セットマスター一覧表", strTitle)
        Assert.Equal("セットマスター一覧表|サンプル商事株式会社|Ver 1.0.0|店舗番号:|1|端末番号:|1|担当者:|00002|||", strHP)
        Assert.Equal("終了|中止|表示|即印字|ＰＤＦ|ＣＳＶ|担当者|設定", strKeys)
        Assert.Equal({True, True, True, True, True, True, True, False}, blnShown)
        Assert.True(IO.File.Exists(gstrDefFile))
        Assert.Equal("00002", IniValue("Xml担当者"))
    End Sub

End Class
