'************************************************************************************************
'*　コード・名称マスター（店舗・分類・部門・担当者・仕入先・メーカー）
'*　機能：　会社ごとのコードから名称を引く、一覧を返す
'************************************************************************************************
Public Class clsMaster

    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB
    ''' <summary>
    ''' Set once in New and placed into the SQL text of both queries.
    ''' </summary>
    Private mstrTable As String                     'マスターのテーブル名

    Public Sub New(ByVal strTable As String)
        mstrTable = strTable
    End Sub

    '************************************************************************************************
    '*　機能：　名称取得
    '*　引数:　lngCd コード
    '*　戻値:　名称（なければ空文字）
    '************************************************************************************************
    Public Function fnc名称_get(ByVal lngCd As Long) As String
        ' The company comes from the global gintIni会社, not from a field of this class. Only the
        ' first row is read, and no row gives "".
        Dim dtb As DataTable = clsCommDB.fncSelect(mcnnMate, "SELECT NM FROM " & mstrTable & " WHERE KAISYA = @p0 AND CD = @p1", gintIni会社, lngCd)
        If dtb.Rows.Count = 0 Then
            Return ""
        End If
        Return CStr(dtb.Rows(0)("NM"))
    End Function

    '************************************************************************************************
    '*　機能：　一覧取得（コード順）
    '*　戻値:　CD, NM の DataTable
    '************************************************************************************************
    Public Function fnc一覧_get() As DataTable
        ' Every code of the company, sorted by CD.
        Return clsCommDB.fncSelect(mcnnMate, "SELECT CD, NM FROM " & mstrTable & " WHERE KAISYA = @p0 ORDER BY CD", gintIni会社)
    End Function

End Class
