'************************************************************************************************
'*　セットマスター
'*　機能：　セット（親商品）と子商品を商品マスターと結合して読む
'************************************************************************************************
Public Class clsSETMF

    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB
    Public mintKaisya As Integer

    '************************************************************************************************
    '*　機能：　セットマスター取得
    '*　引数:　dtbMain 取込み先（TENPO, SYOHN, SGYO … SUKINS）, strWhere 追加条件（" AND B.…"、B:親商品）
    '*　戻値:　True:正常 False:データベースエラー
    '************************************************************************************************
    Public Function Fncセットマスター_取得(ByVal dtbMain As DataTable, ByVal strWhere As String) As Boolean
        Dim strSQL As String
        ' The INNER JOIN drops set lines whose parent has no SYOHN row in the same store. The LEFT
        ' JOIN keeps lines with an unknown child, which COALESCE fills with '' and 0. strWhere
        ' follows the company condition, so it must begin with " AND ".
        strSQL = "SELECT A.TENPO, A.OYA AS SYOHN, A.GYO AS SGYO, B.NM, B.BUMON, B.SIIRE, B.MAKER," &
                 "       B.DKIN, B.DKINS, B.UKIN, B.UKINS, A.KO AS SJAN, COALESCE(C.NM, '') AS SNM," &
                 "       COALESCE(C.BUMON, 0) AS SBUMON, COALESCE(C.SIIRE, 0) AS SSIIRE, COALESCE(C.MAKER, 0) AS SMAKER," &
                 "       A.KOSU AS SKOSU, COALESCE(C.DKIN, 0) AS SDKIN, COALESCE(C.DKINS, 0) AS SDKINS," &
                 "       COALESCE(C.UKIN, 0) AS SUKIN, COALESCE(C.UKINS, 0) AS SUKINS" &
                 "  FROM SETMF A" &
                 "  INNER JOIN SYOHN B ON B.KAISYA = A.KAISYA AND B.TENPO = A.TENPO AND B.CD = A.OYA" &
                 "  LEFT JOIN SYOHN C ON C.KAISYA = A.KAISYA AND C.TENPO = A.TENPO AND C.CD = A.KO" &
                 " WHERE A.KAISYA = @p0 " & strWhere &
                 " ORDER BY A.TENPO, A.OYA, A.GYO"
        Try
            ' Columns are filled into dtbMain by alias. Any database error gives False.
            clsCommDB.subFill(dtbMain, mcnnMate, strSQL, mintKaisya)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
