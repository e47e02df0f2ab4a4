'************************************************************************************************
'*　商品マスター
'************************************************************************************************
Public Class clsSyohn

    ''' <summary>
    ''' Set from outside; nothing in this class opens or closes it.
    ''' </summary>
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB
    Public mintSyohnTenpoLock As Integer            '1:店舗ロック（店舗 0 で管理）

End Class
