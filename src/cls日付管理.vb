'************************************************************************************************
'*　日付管理
'*　機能：　日付範囲の確認と、締日で区切った月の範囲
'************************************************************************************************
Public Class cls日付管理

    Public mint週開始 As Integer
    Public mint期首 As Integer
    Public mint締日 As Integer                      '0,31以上:月末締め
    ''' <summary>
    ''' A value that is not a real calendar date makes both Fnc methods return False.
    ''' </summary>
    Public mintStartDate As Integer                 'yyyyMMdd
    Public mintEndDate As Integer
    Public mintStart月日付 As Integer               '開始日を含む締め月の初日
    Public mintEnd月日付 As Integer                 '終了日を含む締め月の末日

    '************************************************************************************************
    '*　機能：　日付範囲チェック
    '*　戻値:　True:開始・終了とも日付で 開始<=終了 False:誤り
    '************************************************************************************************
    Public Function Fnc日付範囲取得() As Boolean
        Dim datStart As Date
        Dim datEnd As Date
        If Not fnc日付変換(mintStartDate, datStart) OrElse Not fnc日付変換(mintEndDate, datEnd) Then
            Return False
        End If
        Return datStart <= datEnd
    End Function

    '************************************************************************************************
    '*　機能：　締め月範囲取得（mintStart月日付, mintEnd月日付）
    '*　戻値:　True:正常 False:日付の誤り
    '************************************************************************************************
    Public Function Fnc年月範囲取得() As Boolean
        Dim datStart As Date
        Dim datEnd As Date
        If Not fnc日付変換(mintStartDate, datStart) OrElse Not fnc日付変換(mintEndDate, datEnd) Then
            Return False
        End If
        '開始日を含む締め月の初日 = その前の締め日の翌日
        mintStart月日付 = CInt(Format(fnc締め日(fnc締め日(datStart).AddMonths(-1)).AddDays(1), "yyyyMMdd"))
        ' No step back is needed here: the closing day on or after the end date is already the
        ' last day of its closing month.
        mintEnd月日付 = CInt(Format(fnc締め日(datEnd), "yyyyMMdd"))
        Return True
    End Function

    ''' <summary>datDate を含む締め月の締め日（締日が月の日数を超える月は月末）</summary>
    Private Function fnc締め日(ByVal datDate As Date) As Date
        ' Negative values count as month-end too; 31 is clamped to each month's length below.
        Dim intSime As Integer = If(mint締日 <= 0 Or mint締日 >= 31, 31, mint締日)
        Dim datSime As Date = New Date(datDate.Year, datDate.Month, Math.Min(intSime, Date.DaysInMonth(datDate.Year, datDate.Month)))
        ' A date after this month's closing day belongs to the next closing month: with 締日 20, the
        ' 25th maps to the 20th of the following month.
        If datDate > datSime Then
            Dim datNext As Date = New Date(datDate.Year, datDate.Month, 1).AddMonths(1)
            datSime = New Date(datNext.Year, datNext.Month, Math.Min(intSime, Date.DaysInMonth(datNext.Year, datNext.Month)))
        End If
        Return datSime
    End Function

    Private Function fnc日付変換(ByVal intDate As Integer, ByRef datDate As Date) As Boolean
        ' Format pads to eight digits; TryParseExact rejects impossible days and returns False.
        Return Date.TryParseExact(Format(intDate, "00000000"), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, datDate)
    End Function

End Class
