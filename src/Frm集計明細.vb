'************************************************************************************************
'*　集計明細（在庫集計）
'*　機能：　在庫移動を、呼出し元が指定したデータ種別と符号で、基準日まで店舗・商品ごとに合計し
'*　　　　　gudtOutTable_1（GTENPO, GSYOHN, TOT1_KOSU）に入れる。進捗を表示し、中止できる。
'*　　　　　絞込み：gPara基本 1:日付(lngTo まで) 3:店舗 6:部門 7:仕入先 8:メーカー 10:商品、
'*　　　　　自由選択の店舗・部門・仕入先・メーカー。gblnTanaJanFlag のときは端末の在庫取得対象
'*　　　　　だけで店舗・商品を決め、店舗・部門・仕入先・メーカー・商品の絞込みは当てない
'************************************************************************************************
Public Class Frm集計明細

    ''' <summary>
    ''' Connection on which sub集計 builds every command. It is a separate field from the module's and
    ''' clsCommDB's connections, so it must be assigned before the form is shown.
    ''' </summary>
    Public gcnnMate As NpgsqlConnection

    ''' <summary>
    ''' In slot 1 (date), only lngTo is read, as the inclusive upper bound. Slots 3, 6, 7, 8 and 10
    ''' are read by fncRange as From–To ranges when blnWhereFlag is True.
    ''' </summary>
    Public Structure udtPara基本
        Dim blnWhereFlag As Boolean                 'True:lngFrom～lngTo で絞る
        Dim lngFrom As Long
        Dim lngTo As Long
        Dim intGroup As Integer                     '集計キーの順
    End Structure
    ''' <summary>
    ''' fncFrom_Where reads indices 1 to 40 only. Each index is the SYUBETU value it matches in
    ''' ZAIKOTR.
    ''' </summary>
    Public Structure udtPara取得
        Dim blnGetFlag As Boolean                   'True:このデータ種別を集計
        Dim intTotal41 As Integer                   '合計41 へ加える符号
    End Structure
    Public Structure udtPara明細
        Dim blnGetFlag As Boolean
    End Structure

    ''' <summary>
    ''' Bound 10 gives 11 elements, 0 to 10, so slot numbers index the array directly.
    ''' </summary>
    Public gPara基本(10) As udtPara基本
    ''' <summary>
    ''' Bound 41 gives 42 elements, 0 to 41, so data types 1 to 40 index the array directly.
    ''' </summary>
    Public gPara取得(41) As udtPara取得
    Public gPara明細(1) As udtPara明細
    Public gintDataTableNo As Integer
    Public gintBaraType As Integer
    Public gblnFrmDisp As Boolean
    Public gintTanaDate As Integer
    Public gblnTanaJanFlag As Boolean               'True:端末の在庫取得対象のみ
    Public gblnCancel As Boolean                    'True:中止された
    ''' <summary>
    ''' The columns are fixed in New. sub集計 clears the rows at each run and appends one row per
    ''' store and product.
    ''' </summary>
    Public gudtOutTable_1 As New DataTable

    '自由選択
    Public mblnTenpoFree As Boolean
    Public mintTENPO_Free_MAX As Integer
    ''' <summary>
    ''' When mblnTenpoFree is True, fncRange filters Z.TENPO with = ANY of this array. The other
    ''' three sets work the same way for department, supplier and maker.
    ''' </summary>
    Public mudtTENPO_SET() As Integer
    Public mstrWhereInTenpo As String
    Public mblnBumonFree As Boolean
    Public mintBUMON_Free_MAX As Integer
    Public mudtBUMON_SET() As Integer
    Public mstrWhereInBumon As String
    Public mblnSiireFree As Boolean
    Public mintSIIRE_Free_MAX As Integer
    Public mudtSIIRE_SET() As Integer
    Public mstrWhereInSiire As String
    Public mblnMakerFree As Boolean
    Public mintMAKER_Free_MAX As Integer
    Public mudtMAKER_SET() As Integer
    Public mstrWhereInMaker As String

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()
        ' The column names equal the SQL aliases, so Fill places values by name.
        gudtOutTable_1.Columns.Add("GTENPO", GetType(Integer))
        gudtOutTable_1.Columns.Add("GSYOHN", GetType(Long))
        gudtOutTable_1.Columns.Add("TOT1_KOSU", GetType(Decimal))
    End Sub

    '************************************************************************************************
    '*　機能：　パラメータと自由選択をすべてクリア
    '************************************************************************************************
    Public Sub subPara_new()
        ' ReDim without Preserve replaces each array with default elements. This clears every
        ' flag, range and sign.
        ReDim gPara基本(10)
        ReDim gPara取得(41)
        ReDim gPara明細(1)
        ' gblnCancel is set back to False only here. A run that follows a cancelled one without
        ' this call stops before its first store.
        gblnCancel = False
        mblnTenpoFree = False
        mintTENPO_Free_MAX = 0
        ' ReDim to -1 gives an empty array rather than Nothing.
        ReDim mudtTENPO_SET(-1)
        mstrWhereInTenpo = ""
        mblnBumonFree = False
        mintBUMON_Free_MAX = 0
        ReDim mudtBUMON_SET(-1)
        mstrWhereInBumon = ""
        mblnSiireFree = False
        mintSIIRE_Free_MAX = 0
        ReDim mudtSIIRE_SET(-1)
        mstrWhereInSiire = ""
        mblnMakerFree = False
        mintMAKER_Free_MAX = 0
        ReDim mudtMAKER_SET(-1)
        mstrWhereInMaker = ""
    End Sub

    ''' <summary>表示されるたびに（Shown は最初の表示だけなので）集計して閉じる</summary>
    Private Sub Frm集計明細_VisibleChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.VisibleChanged
        ' Visible turns True on every Show. BeginInvoke queues the work so it runs after the form
        ' has appeared, and Refresh paints the labels and bar before the blocking queries.
        If Me.Visible Then
            Me.BeginInvoke(New MethodInvoker(Sub()
                                                 Me.Refresh()
                                                 sub集計()
                                                 ' Closes even after a cancel. Callers read
                                                 ' gudtOutTable_1 together with gblnCancel.
                                                 Me.Close()
                                             End Sub))
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Only sets a flag. sub集計 sees it at its next DoEvents between stores, so the store query
        ' already running finishes first.
        gblnCancel = True
    End Sub

    '************************************************************************************************
    '*　機能：　集計（店舗ごとに読み、店舗の間で中止を受け付ける）
    '************************************************************************************************
    Private Sub sub集計()
        Dim dtbTenpo As New DataTable
        Dim intI As Integer
        ' Clear removes rows but keeps the three columns.
        gudtOutTable_1.Clear()
        Using cmd As New NpgsqlCommand("", gcnnMate)
            ' fncFrom_Where adds its parameters to this same cmd, so both queries below share
            ' them. The text it returns ends inside the WHERE clause, so more AND terms can
            ' follow.
            Dim strFrom As String = fncFrom_Where(cmd)
            ' Lists only stores that have at least one matching movement, and uses them to split
            ' the work per store.
            cmd.CommandText = "SELECT DISTINCT Z.TENPO " & strFrom & " ORDER BY Z.TENPO"
            Using dad As New NpgsqlDataAdapter(cmd)
                dad.Fill(dtbTenpo)
            End Using
            ' Max keeps Maximum positive. With zero stores, Maximum is 1 and the loop never runs.
            pgbBar.Maximum = Math.Max(dtbTenpo.Rows.Count, 1)
            ' Each movement counts once with its type's sign. For example, KOSU 5 with SIGN -1
            ' adds -5, so TOT1_KOSU is the signed total up to the date. There is one row per store
            ' and product.
            cmd.CommandText = "SELECT Z.TENPO AS GTENPO, Z.SYOHN AS GSYOHN, SUM(Z.KOSU * K.SIGN) AS TOT1_KOSU " & strFrom &
                              " AND Z.TENPO = @TENPO GROUP BY Z.TENPO, Z.SYOHN ORDER BY Z.TENPO, Z.SYOHN"
            ' Added after fncFrom_Where's parameters under a name of its own. Its value is set on
            ' each pass.
            cmd.Parameters.Add("TENPO", NpgsqlTypes.NpgsqlDbType.Integer)
            For intI = 0 To dtbTenpo.Rows.Count - 1
                ' Lets a Cancel click run before the flag is checked.
                Application.DoEvents()
                If gblnCancel Then
                    Exit For
                End If
                lblMsg.Text = "在庫集計中です。（店舗 " & CStr(dtbTenpo.Rows(intI)("TENPO")) & "）"
                cmd.Parameters("TENPO").Value = dtbTenpo.Rows(intI)("TENPO")
                Using dad As New NpgsqlDataAdapter(cmd)
                    ' Appends this store's rows. After a cancel, rows of finished stores stay in
                    ' the table.
                    dad.Fill(gudtOutTable_1)
                End Using
                ' intI + 1 never exceeds the store count, which never exceeds Maximum.
                pgbBar.Value = intI + 1
                Me.Refresh()
            Next
        End Using
        Application.DoEvents()
    End Sub

    ''' <summary>集計の FROM と WHERE（値はパラメータ）</summary>
    Private Function fncFrom_Where(ByVal cmd As NpgsqlCommand) As String
        Dim lstSyubetu As New List(Of Integer)
        ' Parallel to lstSyubetu: the same index holds that type's sign.
        Dim lstSign As New List(Of Integer)
        Dim strSQL As String
        For intI As Integer = 1 To 40
            If gPara取得(intI).blnGetFlag Then
                lstSyubetu.Add(intI)
                ' Example: type 1 with sign 1 and type 5 with sign -1 give SYUBETU {1,5} and SIGN
                ' {1,-1}.
                lstSign.Add(gPara取得(intI).intTotal41)
            End If
        Next
        ' unnest pairs the two arrays by position. Each type appears once, so a movement joins at
        ' most one K row. Empty arrays join nothing and the result is empty.
        cmd.Parameters.AddWithValue("SYUBETU", lstSyubetu.ToArray())
        cmd.Parameters.AddWithValue("SIGN", lstSign.ToArray())
        cmd.Parameters.AddWithValue("KAISYA", gintIni会社)
        ' Used whatever gPara基本(1).blnWhereFlag holds. There is no lower date bound.
        cmd.Parameters.AddWithValue("HIDUKE", gPara基本(1).lngTo)
        ' The LEFT JOIN keeps movements with no SYOHN row, but their S columns are NULL. Any
        ' department, supplier or maker condition therefore excludes them.
        strSQL = " FROM ZAIKOTR Z" &
                 " INNER JOIN unnest(@SYUBETU, @SIGN) AS K(SYUBETU, SIGN) ON K.SYUBETU = Z.SYUBETU" &
                 " LEFT JOIN SYOHN S ON S.KAISYA = Z.KAISYA AND S.TENPO = Z.TENPO AND S.CD = Z.SYOHN" &
                 " WHERE Z.KAISYA = @KAISYA AND Z.HIDUKE <= @HIDUKE"
        If Not gblnTanaJanFlag Then
            ' Each slot gets its own parameter names (P3, P6 …), so the terms never clash.
            strSQL = strSQL & fncRange(cmd, "Z.TENPO", 3, mblnTenpoFree, mudtTENPO_SET)
            strSQL = strSQL & fncRange(cmd, "S.BUMON", 6, mblnBumonFree, mudtBUMON_SET)
            strSQL = strSQL & fncRange(cmd, "S.SIIRE", 7, mblnSiireFree, mudtSIIRE_SET)
            strSQL = strSQL & fncRange(cmd, "S.MAKER", 8, mblnMakerFree, mudtMAKER_SET)
            ' Product has no free selection here, only the slot 10 range.
            strSQL = strSQL & fncRange(cmd, "Z.SYOHN", 10, False, Nothing)
        Else
            '端末の在庫取得対象（読んだ行の店舗・子商品）だけで決まる：親商品の範囲は子商品に当てない
            cmd.Parameters.AddWithValue("TTENPO", gintIni店舗)
            cmd.Parameters.AddWithValue("TNMTNO", gintIni端末)
            strSQL = strSQL & " AND EXISTS (SELECT 1 FROM TANAKAN_WK W WHERE W.KAISYA = Z.KAISYA AND W.TTENPO = @TTENPO" &
                              " AND W.TNMTNO = @TNMTNO AND W.TENPO = Z.TENPO AND W.SYOHN = Z.SYOHN)"
        End If
        Return strSQL
    End Function

    ''' <summary>１項目の絞込み：自由選択はそのコード、範囲指定は From～To</summary>
    Private Function fncRange(ByVal cmd As NpgsqlCommand, ByVal strCol As String, ByVal intSlot As Integer, ByVal blnFree As Boolean, ByVal intSet() As Integer) As String
        ' Slot 6, for example, gives P6, or P6F and P6T.
        Dim strPara As String = "P" & intSlot
        ' Free selection takes priority over a range set in the same slot.
        If blnFree Then
            ' Nothing becomes an empty array. = ANY of an empty array is never true, so no row
            ' passes.
            cmd.Parameters.AddWithValue(strPara, If(intSet, New Integer() {}))
            Return " AND " & strCol & " = ANY(@" & strPara & ")"
        ElseIf gPara基本(intSlot).blnWhereFlag Then
            cmd.Parameters.AddWithValue(strPara & "F", gPara基本(intSlot).lngFrom)
            cmd.Parameters.AddWithValue(strPara & "T", gPara基本(intSlot).lngTo)
            Return " AND " & strCol & " BETWEEN @" & strPara & "F AND @" & strPara & "T"
        End If
        ' With neither free selection nor range set, no condition is added.
        Return ""
    End Function

End Class
