'************************************************************************************************
'*　その他名称マスター
'*　機能：　会社・メインキー・サブキーで名称と値を引く
'************************************************************************************************
Public Class clsSNAME

    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB

    Public Structure udtSNAME
        Dim mintKAISYA As Integer
        Dim mintMAIN As Integer
        Dim mlngSUB As Long
        Dim mstrNM As String
        Dim mdecVALUE1 As Decimal
    End Structure
    ''' <summary>
    ''' The single element serves as both the key input and the result.
    ''' </summary>
    Public mudtSNAME(0) As udtSNAME

    '************************************************************************************************
    '*　機能：　その他名称読込み（mudtSNAME(0) のキーで）
    '*　戻値:　True:あり False:なし
    '************************************************************************************************
    Public Function fncその他名_get() As Boolean
        ' With on an array element works on the element itself, so NM and VALUE1 are written back
        ' into it. On a miss they keep their previous values.
        With mudtSNAME(0)
            Dim dtb As DataTable = clsCommDB.fncSelect(mcnnMate, "SELECT NM, VALUE1 FROM SNAME WHERE KAISYA = @p0 AND MAIN = @p1 AND SUB = @p2", .mintKAISYA, .mintMAIN, .mlngSUB)
            If dtb.Rows.Count = 0 Then
                Return False
            End If
            .mstrNM = CStr(dtb.Rows(0)("NM"))
            .mdecVALUE1 = CDec(dtb.Rows(0)("VALUE1"))
        End With
        Return True
    End Function

    '************************************************************************************************
    '*　機能：　メインキーの一覧（サブキー順）
    '*　戻値:　CD(サブキー), NM の DataTable
    '************************************************************************************************
    Public Function fnc一覧_get(ByVal intMain As Integer) As DataTable
        ' The company comes from gintIni会社, not from mudtSNAME(0). SUB is aliased as CD, giving
        ' the same shape as clsMaster.fnc一覧_get.
        Return clsCommDB.fncSelect(mcnnMate, "SELECT SUB AS CD, NM FROM SNAME WHERE KAISYA = @p0 AND MAIN = @p1 ORDER BY SUB", gintIni会社, intMain)
    End Function

End Class
