'************************************************************************************************
'*　NnsTextBox の代替（スタブ）
'*　別ライブラリの入力ボックスの代わりに、このプロジェクト用に書いた小さな TextBox。
'*　Shift_JIS での最大バイト数、数値項目は数字のみ（Nnsﾏｲﾅｽ のとき先頭の－可）、
'*　最小値・最大値の範囲チェック（NnsValueChk）を持つ。
'************************************************************************************************
Public Class NnsTextBox
    Inherits TextBox

    Private Shared ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    Public Property NnsMaxByte As Integer               '0:制限なし
    Public Property NnsNumeric As Boolean               'True:数字のみ
    Public Property NnsMinValue As Decimal
    Public Property NnsMaxValue As Decimal
    Public Property Nnsﾏｲﾅｽ As Boolean                  'True:マイナス入力可

    '************************************************************************************************
    '*　機能：　キー入力の制限（数字のみ・最大バイト数）
    '************************************************************************************************
    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        If Not Char.IsControl(e.KeyChar) Then
            If NnsNumeric AndAlso Not Char.IsDigit(e.KeyChar) AndAlso Not (e.KeyChar = "-"c AndAlso Nnsﾏｲﾅｽ AndAlso SelectionStart = 0) Then
                e.Handled = True
            End If
            Dim strNew As String = Text.Remove(SelectionStart, SelectionLength).Insert(SelectionStart, e.KeyChar)
            If NnsMaxByte > 0 AndAlso Shift_JIS.GetByteCount(strNew) > NnsMaxByte Then
                e.Handled = True
            End If
        End If
        MyBase.OnKeyPress(e)
    End Sub

    '************************************************************************************************
    '*　機能：　数値の範囲チェック
    '*　戻値:　True:数値で 最小値～最大値 の内 False:空・数値でない・範囲外・マイナス不可
    '************************************************************************************************
    Public Function NnsValueChk() As Boolean
        Dim decValue As Decimal
        If Not Decimal.TryParse(Text.Trim, decValue) Then
            Return False
        End If
        If decValue < 0 AndAlso Not Nnsﾏｲﾅｽ Then
            Return False
        End If
        Return decValue >= NnsMinValue AndAlso decValue <= NnsMaxValue
    End Function

End Class
