'************************************************************************************************
'*　自由選択（選択リスト）
'*　機能：　コードと名称の一覧からチェックしたコードを選ぶ。
'*　　　　　店舗・部門・仕入先・メーカーは派生クラスが選択結果を各項目の配列に写す。
'************************************************************************************************
Public Class Frm自由選択

    ''' <summary>
    ''' Rows are in the same order as the list entries, so row i matches entry i. fncCd and fnc選択
    ''' rely on this.
    ''' </summary>
    Public mdtbList As DataTable                    '一覧（CD, NM）
    ''' <summary>
    ''' subList_Set sets this. Frmプリント範囲 builds a list only while it is False.
    ''' </summary>
    Public mblnSet As Boolean                       'True:一覧作成済み

    '************************************************************************************************
    '*　機能：　一覧セット（すべて未選択）
    '*　引数:　dtbList CD, NM の一覧
    '************************************************************************************************
    Public Sub subList_Set(ByVal dtbList As DataTable)
        ' Every entry is added unchecked as "CD NM", and the sub選択_Set call afterwards fills the
        ' result arrays with all entries unselected.
        mdtbList = dtbList
        clbList.Items.Clear()
        For Each dtrRow As DataRow In dtbList.Rows
            clbList.Items.Add(CStr(dtrRow("CD")) & " " & CStr(dtrRow("NM")))
        Next
        mblnSet = True
        sub選択_Set()
    End Sub

    ''' <summary>選択されたコードの数</summary>
    Public Function fnc選択数() As Integer
        ' Counts the checked entries in the list itself, not the copied arrays.
        Return clbList.CheckedIndices.Count
    End Function

    ''' <summary>一覧 intI 行目のコードと選択状態</summary>
    Protected Function fncCd(ByVal intI As Integer) As Integer
        ' Reads the code from row intI of the table. The number matches list entry intI because
        ' the entries were added in row order.
        Return CInt(mdtbList.Rows(intI)("CD"))
    End Function

    Protected Function fnc選択(ByVal intI As Integer) As Boolean
        Return clbList.GetItemChecked(intI)
    End Function

    ''' <summary>選択結果を派生クラスの配列に写す</summary>
    Protected Overridable Sub sub選択_Set()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' The result arrays change only here and in subList_Set, so checks made in the list reach
        ' the arrays only when OK is clicked.
        sub選択_Set()
    End Sub

End Class

''' <summary>店舗の自由選択</summary>
Public Class Frm店舗選択
    Inherits Frm自由選択

    ''' <summary>
    ''' Holds the code of one list row and whether it was checked.
    ''' </summary>
    Public Structure udtTENPO_SET
        Dim intCd As Integer
        Dim blnTSEL As Boolean
    End Structure
    Public mudtTENPO_SET() As udtTENPO_SET
    Public mintTenpo_Max As Integer

    Protected Overrides Sub sub選択_Set()
        ' The array gets one slot per row, in row order. An empty table gives an empty array, and
        ' the loop does not run.
        mintTenpo_Max = mdtbList.Rows.Count
        ReDim mudtTENPO_SET(mintTenpo_Max - 1)
        For intI As Integer = 0 To mintTenpo_Max - 1
            mudtTENPO_SET(intI).intCd = fncCd(intI)
            mudtTENPO_SET(intI).blnTSEL = fnc選択(intI)
        Next
    End Sub
End Class

''' <summary>部門の自由選択</summary>
Public Class Frm部門選択
    Inherits Frm自由選択

    ''' <summary>
    ''' Holds the code of one list row and whether it was checked.
    ''' </summary>
    Public Structure udtBUMON_SET
        Dim intCd As Integer
        Dim blnBSEL As Boolean
    End Structure
    Public mudtBUMON_SET() As udtBUMON_SET
    Public mintBumon_Max As Integer

    Protected Overrides Sub sub選択_Set()
        ' The array gets one slot per row, in row order, and each slot takes that row's code and
        ' check state.
        mintBumon_Max = mdtbList.Rows.Count
        ReDim mudtBUMON_SET(mintBumon_Max - 1)
        For intI As Integer = 0 To mintBumon_Max - 1
            mudtBUMON_SET(intI).intCd = fncCd(intI)
            mudtBUMON_SET(intI).blnBSEL = fnc選択(intI)
        Next
    End Sub
End Class

''' <summary>仕入先の自由選択</summary>
Public Class Frm仕入選択
    Inherits Frm自由選択

    ''' <summary>
    ''' Holds the code of one list row and whether it was checked.
    ''' </summary>
    Public Structure udtSiire_SET
        Dim intCd As Integer
        Dim blnSEL As Boolean
    End Structure
    Public mudtSiire_SET() As udtSiire_SET
    Public mintSiire_Max As Integer

    Protected Overrides Sub sub選択_Set()
        ' The array gets one slot per row, in row order, and each slot takes that row's code and
        ' check state.
        mintSiire_Max = mdtbList.Rows.Count
        ReDim mudtSiire_SET(mintSiire_Max - 1)
        For intI As Integer = 0 To mintSiire_Max - 1
            mudtSiire_SET(intI).intCd = fncCd(intI)
            mudtSiire_SET(intI).blnSEL = fnc選択(intI)
        Next
    End Sub
End Class

''' <summary>メーカーの自由選択</summary>
Public Class Frmメーカー選択
    Inherits Frm自由選択

    ''' <summary>
    ''' Holds the code of one list row and whether it was checked.
    ''' </summary>
    Public Structure udtmaker_SET
        Dim intCd As Integer
        Dim blnSEL As Boolean
    End Structure
    Public mudtmaker_SET() As udtmaker_SET
    Public mintmaker_Max As Integer

    Protected Overrides Sub sub選択_Set()
        ' The array gets one slot per row, in row order, and each slot takes that row's code and
        ' check state.
        mintmaker_Max = mdtbList.Rows.Count
        ReDim mudtmaker_SET(mintmaker_Max - 1)
        For intI As Integer = 0 To mintmaker_Max - 1
            mudtmaker_SET(intI).intCd = fncCd(intI)
            mudtmaker_SET(intI).blnSEL = fnc選択(intI)
        Next
    End Sub
End Class
