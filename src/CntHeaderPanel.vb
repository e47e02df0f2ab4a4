'************************************************************************************************
'*　ヘッダーパネル
'*　機能：　画面上部にタイトル・会社名・バージョン・店舗・端末・担当者・プリンターを表示する
'*　　　　　mcntHP_NAME(0)タイトル (1)会社名 (2)バージョン (3)～(8)店舗・端末・担当者 (11)プリンター
'************************************************************************************************
Public Class CntHeaderPanel
    Inherits UserControl

    ''' <summary>
    ''' Set the texts and then call mcntHP_Disp. The labels for indexes 9 and 10 have zero width and
    ''' stay hidden, so text put there is never seen.
    ''' </summary>
    Public mcntHP_NAME(11) As String
    Private mlblName(11) As Label

    Public Sub New()
        Dim intI As Integer
        '表示位置（X, Y, 幅）
        Dim intPos(,) As Integer = {{8, 4, 480}, {8, 34, 480}, {880, 4, 120}, {500, 34, 70}, {570, 34, 50}, {620, 34, 70},
                                    {690, 34, 40}, {730, 34, 60}, {790, 34, 60}, {850, 34, 0}, {850, 34, 0}, {500, 4, 370}}
        Me.Height = 58
        Me.BackColor = Color.FromArgb(40, 60, 110)
        Me.ForeColor = Color.White
        ' Each row of intPos gives X, Y and width for the label with the same index. Label 0 is 28
        ' pixels high and later gets a bold 15-point font, and the others are 20 high.
        For intI = 0 To 11
            mlblName(intI) = New Label
            With mlblName(intI)
                .Location = New Point(intPos(intI, 0), intPos(intI, 1))
                .Size = New Size(intPos(intI, 2), If(intI = 0, 28, 20))
                .Visible = intPos(intI, 2) > 0
            End With
            Me.Controls.Add(mlblName(intI))
        Next
        mlblName(0).Font = New Font(Me.Font.FontFamily, 15, FontStyle.Bold)
    End Sub

    ''' <summary>
    ''' ReDim clears every text, so the redraw leaves all labels blank.
    ''' </summary>
    Public Sub mcntHP_Init()
        ReDim mcntHP_NAME(11)
        mcntHP_Disp()
    End Sub

    ''' <summary>
    ''' Changing mcntHP_NAME alone does not update the screen; this copy into the labels is needed.
    ''' </summary>
    Public Sub mcntHP_Disp()
        For intI As Integer = 0 To 11
            mlblName(intI).Text = mcntHP_NAME(intI)
        Next
    End Sub

End Class
