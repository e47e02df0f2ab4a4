'************************************************************************************************
'*　システムマスター
'*　機能：　会社の期首月と締日
'************************************************************************************************
Public Class clsSystm

    Public mcnnMate As NpgsqlConnection

    Public Structure udtSYSTM
        Dim mintKAISYA As Integer
        Dim mintHAJIME As Integer                   '期首月
        Dim mintSIME As Integer                     '締日
    End Structure
    ''' <summary>
    ''' One-element array; both methods work on element 0 only, so callers put the company in
    ''' mintKAISYA there before calling fncシステム_get.
    ''' </summary>
    Public mudtSYSTM(0) As udtSYSTM

    Public Sub subシステム_Clear_All()
        mudtSYSTM(0) = New udtSYSTM
    End Sub

    '************************************************************************************************
    '*　機能：　システムマスター読込み（mudtSYSTM(0).mintKAISYA の会社）
    '*　戻値:　True:あり False:なし
    '************************************************************************************************
    Public Function fncシステム_get() As Boolean
        With mudtSYSTM(0)
            Dim dtb As DataTable = clsCommDB.fncSelect(mcnnMate, "SELECT HAJIME, SIME FROM SYSTM WHERE KAISYA = @p0", .mintKAISYA)
            ' With no row, HAJIME and SIME keep their earlier values; subシステム_Clear_All is what
            ' resets them.
            If dtb.Rows.Count = 0 Then
                Return False
            End If
            ' Only the first row is read; CInt throws if the column is null.
            .mintHAJIME = CInt(dtb.Rows(0)("HAJIME"))
            .mintSIME = CInt(dtb.Rows(0)("SIME"))
        End With
        Return True
    End Function

End Class
