'************************************************************************************************
'*　ファンクションキーパネル
'*　機能：　F1～F12 のボタン（Shift を押している間は 13～24）、メッセージ、プログレスバー
'*　　　　　cntsubFP_Disp(1)キー (5)メッセージ (6)プログレスバー
'************************************************************************************************
Public Class CntFunctionPanel
    Inherits UserControl

    ''' <summary>
    ''' Each of these arrays is indexed by key number 1 to 24, and index 0 is never read when the
    ''' keys are drawn. A button is enabled only when its flag here is True and its function name is
    ''' not empty.
    ''' </summary>
    Public mcntFPintF_FUNC(24) As Boolean           '使用可否
    Public mcntFPstrL_NAME(24) As String            'キー名
    Public mcntFPstrB_NAME(24) As String            '機能名
    Public mcntFPcolBColor(24) As Color
    Public mcntFPcolFColor(24) As Color
    Public mcntFPstrMsg As String
    ''' <summary>
    ''' The values are clamped when drawn. A maximum of 0 or less is shown as 1, and the current
    ''' value is kept within 0 to that maximum.
    ''' </summary>
    Public mcntFPintPbar(1) As Integer              '(0)最大 (1)現在
    ''' <summary>
    ''' Both the captions and the key number raised on a click read this flag. Redraw the keys with
    ''' cntsubFP_Disp(1) after changing it, or the captions and the raised numbers will disagree.
    ''' </summary>
    Public mblnShift As Boolean                     'True:13～24 を表示

    ''' <summary>ボタンが押された（キー番号 1～24）</summary>
    Public Event FuncClick(ByVal intKey As Integer)

    ''' <summary>
    ''' Buttons are indexed by position 1 to 12, and the Tag holds that position. The Shift offset
    ''' of 12 is added only when the click is raised.
    ''' </summary>
    Private mbtnKey(12) As Button
    Private mlblMsg As New Label
    Private mpgbBar As New ProgressBar

    Public Sub New()
        Me.Height = 84
        mlblMsg.Location = New Point(8, 4)
        mlblMsg.Size = New Size(760, 20)
        mpgbBar.Location = New Point(780, 6)
        mpgbBar.Size = New Size(220, 14)
        Me.Controls.Add(mlblMsg)
        Me.Controls.Add(mpgbBar)
        For intI As Integer = 1 To 12
            mbtnKey(intI) = New Button
            With mbtnKey(intI)
                ' An extra 8 pixels after every fourth button splits the row into groups of four.
                ' For example, button 5 sits at 8 + 4*83 + 1*8 = 348.
                .Location = New Point(8 + (intI - 1) * 83 + ((intI - 1) \ 4) * 8, 28)
                .Size = New Size(78, 48)
                .Tag = intI
                .TabStop = False
            End With
            AddHandler mbtnKey(intI).Click, AddressOf subKey_Click
            Me.Controls.Add(mbtnKey(intI))
        Next
    End Sub

    ''' <summary>
    ''' ReDim empties every name, color and flag, so after the redraw all keys are disabled, the
    ''' message is blank and the bar is at 0 of 1.
    ''' </summary>
    Public Sub mcntFP_Init()
        ReDim mcntFPintF_FUNC(24)
        ReDim mcntFPstrL_NAME(24)
        ReDim mcntFPstrB_NAME(24)
        ReDim mcntFPcolBColor(24)
        ReDim mcntFPcolFColor(24)
        mcntFPstrMsg = ""
        ReDim mcntFPintPbar(1)
        cntsubFP_Disp(1)
        cntsubFP_Disp(5)
        cntsubFP_Disp(6)
    End Sub

    '************************************************************************************************
    '*　機能：　表示　intType 1:キー 5:メッセージ 6:プログレスバー
    '************************************************************************************************
    Public Sub cntsubFP_Disp(ByVal intType As Integer)
        Select Case intType
            Case 1
                For intI As Integer = 1 To 12
                    ' With Shift held, button 1 shows key 13 and button 12 shows key 24.
                    Dim intKey As Integer = intI + If(mblnShift, 12, 0)
                    With mbtnKey(intI)
                        .Text = mcntFPstrL_NAME(intKey) & vbCrLf & mcntFPstrB_NAME(intKey)
                        .Enabled = mcntFPintF_FUNC(intKey) AndAlso mcntFPstrB_NAME(intKey) <> ""
                        ' Disabled buttons always use the system colors, whatever colors were set
                        ' for that key.
                        .BackColor = If(.Enabled, mcntFPcolBColor(intKey), SystemColors.Control)
                        .ForeColor = If(.Enabled, mcntFPcolFColor(intKey), SystemColors.GrayText)
                    End With
                Next
            Case 5
                mlblMsg.Text = mcntFPstrMsg
                mlblMsg.Refresh()
            Case 6
                ' Maximum is set before Value because ProgressBar rejects a Value above its
                ' Maximum. For example, a maximum of 0 and a current value of 5 gives Maximum 1
                ' and Value 1, and a current value of -3 gives Value 0.
                mpgbBar.Maximum = Math.Max(mcntFPintPbar(0), 1)
                mpgbBar.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), mpgbBar.Maximum))
                mpgbBar.Refresh()
        End Select
    End Sub

    Private Sub subKey_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Position plus the Shift offset gives the key number, so button 3 raises 3, or 15 while
        ' Shift is held.
        RaiseEvent FuncClick(CInt(CType(sender, Button).Tag) + If(mblnShift, 12, 0))
    End Sub

End Class
