Namespace clsTANAKAN_SUB

    '************************************************************************************************
    '*　在庫取得対象の登録
    '*　機能：　端末ごとの在庫取得対象（店舗, 商品）をデータベースに登録する
    '************************************************************************************************
    Public Class mclsTANAKAN_SUB

        ''' <summary>
        ''' The three fields together select this terminal's rows in TANAKAN_WK, so set them before
        ''' calling fncTANAKAN_MT1251_SET.
        ''' </summary>
        Public mintKAISYA As Integer                '会社
        Public mintTENPO As Integer                 '端末の店舗
        Public mintTNMTNO As Integer                '端末番号

        '************************************************************************************************
        '*　機能：　ＭＴ１２５１の在庫取得対象登録（この端末の以前の対象は消す）
        '*　引数:　dtbSyohn_H 対象（TENPO, SYOHN）
        '*　戻値:　True:正常 False:異常
        '************************************************************************************************
        Public Function fncTANAKAN_MT1251_SET(ByVal dtbSyohn_H As DataTable) As Boolean
            ' The shared connection must already be open, or BeginTransaction throws and the
            ' method returns False.
            Dim cnn As NpgsqlConnection = gobjCommDB.mcnnMate
            Try
                ' The delete and the inserts share one transaction, so either the terminal's old
                ' list is fully replaced or, on any error, leaving Using without Commit rolls it
                ' all back.
                Using trn As NpgsqlTransaction = cnn.BeginTransaction()
                    Using cmd As New NpgsqlCommand("DELETE FROM TANAKAN_WK WHERE KAISYA = @KAISYA AND TTENPO = @TTENPO AND TNMTNO = @TNMTNO", cnn, trn)
                        cmd.Parameters.AddWithValue("KAISYA", mintKAISYA)
                        cmd.Parameters.AddWithValue("TTENPO", mintTENPO)
                        cmd.Parameters.AddWithValue("TNMTNO", mintTNMTNO)
                        cmd.ExecuteNonQuery()
                        ' Reuses the command: the three key parameters stay bound and only TENPO
                        ' and SYOHN change per row; the column-less INSERT depends on TANAKAN_WK's
                        ' column order.
                        cmd.CommandText = "INSERT INTO TANAKAN_WK VALUES (@KAISYA, @TTENPO, @TNMTNO, @TENPO, @SYOHN)"
                        cmd.Parameters.Add("TENPO", NpgsqlTypes.NpgsqlDbType.Integer)
                        cmd.Parameters.Add("SYOHN", NpgsqlTypes.NpgsqlDbType.Bigint)
                        ' An empty table just clears the terminal's previous targets; duplicate
                        ' rows are inserted as they are, and a null TENPO or SYOHN makes CInt/CLng
                        ' throw, which rolls back.
                        For Each dtrRow As DataRow In dtbSyohn_H.Rows
                            cmd.Parameters("TENPO").Value = CInt(dtrRow("TENPO"))
                            cmd.Parameters("SYOHN").Value = CLng(dtrRow("SYOHN"))
                            cmd.ExecuteNonQuery()
                        Next
                    End Using
                    trn.Commit()
                End Using
                Return True
            Catch ex As Exception
                ' The exception is dropped; the caller only sees False.
                Return False
            End Try
        End Function

    End Class

End Namespace
