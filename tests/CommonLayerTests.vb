'************************************************************************************************
'*　共通層：共通初期設定、メッセージ、システム日付、名称取得、セットマスター読込み、締め月
'************************************************************************************************
<Collection("program")>
Public Class CommonLayerTests

    ''' <summary>共通初期設定を読み、データベースにつなぎ、マスターオブジェクトにも渡す</summary>
    Private Function Open() As clsCommDB
        IniReset()
        ' Re-runs the module's shared initializer so that its shared field initializers execute
        ' again, giving each test the module state it has at program start.
        GetType(ModM1251_Main).TypeInitializer.Invoke(Nothing, Nothing)
        Dim objDB As New clsCommDB With {.mstrPATH = gstrDir}
        Assert.True(objDB.pfc共通開始(Nothing))
        Assert.True(objDB.pfcDBOpen())
        gintIni会社 = 1
        ' The four name masters and the set master all get the one connection opened by pfcDBOpen,
        ' so closing objDB.mcnnMate at the end of a test closes it for all of them.
        For Each objMaster As clsMaster In {gobjTenpo, gobjBumon, gobjSiire, gobjMaker}
            objMaster.mcnnMate = objDB.mcnnMate
        Next
        gobjSETMF.mcnnMate = objDB.mcnnMate
        gobjSETMF.mintKaisya = 1
        Return objDB
    End Function

    <Fact>
    Public Sub 共通初期設定を読み書きし_読めないときは偽()
        OnUI(Sub()
                 Dim objDB As clsCommDB = Open()
                 Assert.Equal("サンプル商事株式会社", objDB.Xml初期設定.Xml名称)
                 Assert.Equal(1, objDB.mintPrintSEQ_999)
                 ' Changes the staff code, ends the session, then reads the settings with a fresh
                 ' object; getting 00005 back shows that psb共通終了 wrote the settings file.
                 objDB.Xml初期設定.Xml担当者 = "00005"
                 objDB.psb共通終了()
                 Dim objDB2 As New clsCommDB With {.mstrPATH = gstrDir}
                 Assert.True(objDB2.pfc共通開始(Nothing))
                 Assert.Equal("00005", objDB2.Xml初期設定.Xml担当者)
                 ' Truncated XML makes the settings file unreadable, and pfc共通開始 reports this by
                 ' returning False, not by throwing.
                 IO.File.WriteAllText(gstrIniFile, "<XmlData初期設定><Xml会社>1")
                 Assert.False(objDB2.pfc共通開始(Nothing))
                 objDB.mcnnMate.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub メッセージとシステム日付と名称をデータベースから取る()
        OnUI(Sub()
                 Dim objDB As clsCommDB = Open()
                 Assert.True(objDB.FncGET_MSG(15, 15))
                 Assert.Equal("該当するデータがありません。", objDB.mstrMsg_1)
                 Assert.False(objDB.FncGET_MSG(99, 99))
                 objDB.pfcGetSysdate()
                 Assert.Equal(CInt(Format(Now, "yyyyMMdd")), objDB.mintSYSDATE)
                 Assert.Equal({"駅前店", "日用品", "北海商事", "みどり化成", ""},
                              {fncTenpo_Nm_Get(2), fncBumon_Nm_Get(20), fncSiire_Nm_Get(300), fncMaker_Nm_Get(2000), fncTenpo_Nm_Get(9)})
                 objDB.mcnnMate.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub セットマスターを子商品の名称価格数量つきで条件どおりに読む()
        OnUI(Sub()
                 Dim objDB As clsCommDB = Open()
                 GetType(mFrmMT1251).GetMethod("subMainDataTable_Set", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(New mFrmMT1251, Nothing)
                 Assert.True(gobjSETMF.Fncセットマスター_取得(gdtbMain, ""))
                 Assert.Equal(9, gdtbMain.Rows.Count)
                 Dim dtrRow As DataRow = gdtbMain.Rows.Find({1, 4901000000012L, 3})
                 Assert.Equal({"洗剤詰合せセット", "900.50", "4901000000105", "台所用洗剤", "20", "3", "198.00", "217.80"},
                              {dtrRow("NM"), dtrRow("DKIN").ToString, dtrRow("SJAN").ToString, dtrRow("SNM"), dtrRow("SBUMON").ToString, dtrRow("SKOSU").ToString, dtrRow("SUKIN").ToString, dtrRow("SUKINS").ToString})

                 gdtbMain.Clear()
                 ' The second argument adds SQL conditions to the read: department 20 with stores
                 ' 0 to 2 leaves 3 rows, and an unknown column makes the query fail, so the read
                 ' returns False.
                 Assert.True(gobjSETMF.Fncセットマスター_取得(gdtbMain, "  AND  B.BUMON = 20  AND  B.TENPO  IN ( 0 ,1,2 ) "))
                 Assert.Equal(3, gdtbMain.Rows.Count)
                 Assert.False(gobjSETMF.Fncセットマスター_取得(gdtbMain, "  AND  B.NOCOLUMN = 1"))
                 objDB.mcnnMate.Close()
             End Sub)
    End Sub

    <Fact>
    Public Sub 締め月の範囲は締日で区切り_締日0は暦月_日付の誤りは偽()
        Dim obj As New cls日付管理
        Dim fncRange = Function(intSime As Integer, intDate As Integer) As String
                           obj.mint締日 = intSime
                           obj.mintStartDate = intDate
                           obj.mintEndDate = intDate
                           Return If(obj.Fnc年月範囲取得(), obj.mintStart月日付 & "-" & obj.mintEnd月日付, "NG")
                       End Function
        ' With closing day 20, the 15th falls in the period ending on the 20th of its own month
        ' and the 25th in the period ending on the 20th of the next month; closing day 0 gives the
        ' calendar month; closing day 30 in February ends on the 28th and starts on 31 January,
        ' the day after the 30th.
        Assert.Equal("20261121-20261220", fncRange(20, 20261215))
        Assert.Equal("20261221-20270120", fncRange(20, 20261225))
        Assert.Equal("20261201-20261231", fncRange(0, 20261215))
        Assert.Equal("20270131-20270228", fncRange(30, 20270215))
        Assert.Equal("NG", fncRange(20, 20261301))
        obj.mintStartDate = 20261216
        obj.mintEndDate = 20261215
        Assert.False(obj.Fnc日付範囲取得())
    End Sub

End Class
