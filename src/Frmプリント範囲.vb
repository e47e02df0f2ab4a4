'************************************************************************************************
'*　プリント範囲指定画面
'*　機能：　画面定義（gudt項目Data・チェックボックス・ラジオボックス）に従って入力項目を配置し、
'*　　　　　入力をチェックして、ファンクションキーと各操作をイベントで呼出し元へ渡す。
'*　　　　　イベントの e は項目番号（From・To 共通）、自由選択は 101店舗 102部門 103仕入先
'*　　　　　104メーカー 105季節
'************************************************************************************************
Public Class Frmプリント範囲

    Public Event Frmプリント範囲_ShownGo()
    Public Event Frmプリント範囲_Disp_New_Go()
    ''' <summary>
    ''' Out carries the function key number 1 to 24, except 3 and 13, which this form handles
    ''' itself. TxtIn, Lost and Txtchg carry the item number 1 to 23. Got carries that number, or
    ''' 101 to 105 for a free-select button. The box events carry the box position 1 to 8.
    ''' </summary>
    Public Event Frmプリント範囲_Out(ByVal e As Integer)
    Public Event Frmプリント範囲_TxtIn(ByVal e As Integer)
    Public Event Frmプリント範囲_Lost(ByVal e As Integer)
    Public Event Frmプリント範囲_Got(ByVal e As Integer)
    Public Event Frmプリント範囲_Txtchg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn1Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn2Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Rbn3Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk1Chg(ByVal e As Integer)
    Public Event Frmプリント範囲_Chk2chg(ByVal e As Integer)

    Public mcnnMate As NpgsqlConnection
    Public gobjCommDB As clsCommDB
    Public mstr画面定義_File As String
    Public gudtCommandData() As udtCommandData
    Public gudtチェックボックス項目Data() As udtチェック項目Data
    Public gudtラジオボックス項目Data() As udtチェック項目Data
    Public gudt項目Data() As udt項目Data

    ''' <summary>
    ''' Indexed by key number 1 to 24. subFkey_Press ignores keys whose flag is False, and
    ''' subFkey_Function copies these flags to the panel.
    ''' </summary>
    Public Fkey(24) As Boolean                      'True:使えるファンクションキー
    ''' <summary>
    ''' While True, leaving a text box skips fnc入力Chk. sub中止 sets it.
    ''' </summary>
    Public mblnChk_Cancel As Boolean                'True:次のフォーカス喪失ではチェックしない
    Public mblnERR_On As Boolean                    'True:入力エラーあり
    ''' <summary>
    ''' Keeps the failing item, so fnc入力Chk leaves the shown message alone while the same item keeps
    ''' failing.
    ''' </summary>
    Private mintERR_No As Integer                   '入力エラーの項目（0:なし）
    Public glngIni担当者 As Long
    Public chk1_1 As CheckBox

    Public gFrm店舗選択 As New Frm店舗選択
    Public gFrm部門選択 As New Frm部門選択
    Public gFrm仕入選択 As New Frm仕入選択
    Public gFrmメーカー選択 As New Frmメーカー選択
    Private mFrm季節選択 As New Frm自由選択
    ''' <summary>
    ''' Passed to gobjSNAME.fnc一覧_get to build the season list.
    ''' </summary>
    Private Const mint季節_MAIN As Integer = 3      'その他名称の季節のメインキー

    ''' <summary>
    ''' Indexes 1 to 23 match the item numbers in gudt項目Data, and index 0 is Nothing.
    ''' </summary>
    Private mtxtFrom() As NnsTextBox.NnsTextBox
    Private mtxtTo() As NnsTextBox.NnsTextBox
    Private mlblItem(23) As Label                   '項目名
    Private mlblKara(23) As Label                   '～
    Private mbtnFree(23) As Button                  '自由選択
    ''' <summary>
    ''' mbox(g, j) is box j (1 to 8) in group g. Groups 1 and 2 hold check boxes, and groups 3 to 5
    ''' hold radio buttons.
    ''' </summary>
    Private mgbx(5) As GroupBox                     '1,2:チェックボックス 3～5:ラジオボックス
    Private mbox(5, 8) As ButtonBase

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' The order must follow the item numbers of the screen definition, because the same index
        ' selects gudt項目Data, the labels and the free-select buttons.
        mtxtFrom = {Nothing, txt店舗From, txt年月From, txt日付From, txt大分類From, txt分類From, txt部門From, txt仕入先From, txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From, txtレポートFrom, txtレジFrom, txt品番From, txtカラーFrom, txtサイズFrom, txt季節From, txt年月日From, txt年月日２From, txt年月日３From, txt年月日４From}
        mtxtTo = {Nothing, txt店舗To, txt年月To, txt日付To, txt大分類To, txt分類To, txt部門To, txt仕入先To, txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To, txtレポートTo, txtレジTo, txt品番to, txtカラーTo, txtサイズTo, txt季節To, txt年月日To, txt年月日２To, txt年月日３To, txt年月日４To}
        For intI As Integer = 1 To 23
            ' Items 1 and 2 reuse designer labels, and item 1 also reuses the designer "～" label.
            mlblItem(intI) = If(intI = 1, lbl店舗, If(intI = 2, lbl年月, New Label))
            mlblItem(intI).TextAlign = ContentAlignment.MiddleRight
            mlblKara(intI) = If(intI = 1, lbl店舗から, New Label With {.Text = "～"})
            mbtnFree(intI) = New Button With {.Name = "btnFree" & intI, .Text = "選択…", .Tag = intI}
            Me.Controls.AddRange({mlblItem(intI), mlblKara(intI), mbtnFree(intI)})
            For Each txtBox As NnsTextBox.NnsTextBox In {mtxtFrom(intI), mtxtTo(intI)}
                ' From and To share the item number in Tag, which the shared handlers read to know
                ' which item raised the event.
                txtBox.Tag = intI
                AddHandler txtBox.Enter, AddressOf subTxt_Enter
                AddHandler txtBox.Leave, AddressOf subTxt_Leave
                AddHandler txtBox.TextChanged, AddressOf subTxt_Changed
                AddHandler txtBox.KeyDown, AddressOf subTxt_KeyDown
            Next
            AddHandler mbtnFree(intI).Enter, AddressOf subFree_Enter
            AddHandler mbtnFree(intI).Click, AddressOf subFree_Click
        Next
        For intG As Integer = 1 To 5
            mgbx(intG) = New GroupBox With {.Visible = False}
            For intJ As Integer = 1 To 8
                If intG <= 2 Then
                    Dim chkBox As New CheckBox
                    AddHandler chkBox.CheckedChanged, AddressOf subBox_Changed
                    mbox(intG, intJ) = chkBox
                Else
                    Dim rbnBox As New RadioButton
                    AddHandler rbnBox.CheckedChanged, AddressOf subBox_Changed
                    mbox(intG, intJ) = rbnBox
                End If
                ' Tag is the group times 10 plus the position, so group 4 box 3 gets 43.
                ' subBox_Changed splits it back with \ 10 and Mod 10, which works because
                ' positions stay at or below 8.
                mbox(intG, intJ).Tag = intG * 10 + intJ
                mgbx(intG).Controls.Add(mbox(intG, intJ))
            Next
            Me.Controls.Add(mgbx(intG))
        Next
        ' Gives outside code direct access to the first check box of group 1.
        chk1_1 = CType(mbox(1, 1), CheckBox)
        ' Button clicks on the panel go through the same subFkey_Press as the F keys, so the Fkey
        ' gate and key numbers are the same for both.
        AddHandler CntFP.FuncClick, AddressOf subFkey_Press
    End Sub

    '************************************************************************************************
    '*　機能：　ロード（画面定義に従って配置し、初期値をセット）
    '************************************************************************************************
    Private Sub Frmプリント範囲_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Takes a copy of the person code. sub担当者入力 changes only this copy and the header.
        glngIni担当者 = ModM1251_Main.glngIni担当者
        For intI As Integer = 1 To 23
            sub項目_Layout(intI)
        Next
        For intG As Integer = 1 To 5
            ' Groups 1 and 2 use check box definitions 1 and 2, and groups 3 to 5 use radio
            ' definitions 1 to 3.
            sub枠_Layout(intG, If(intG <= 2, gudtチェックボックス項目Data(intG), gudtラジオボックス項目Data(intG - 2)))
        Next
        ' The store combos are filled only when the store item is shown. Each entry is "CD NM",
        ' and choosing one copies the text before the first space into the text box.
        If gudt項目Data(1).mintFlag = 1 Then
            Dim dtb As DataTable = gobjTenpo.fnc一覧_get()
            For Each cbo As ComboBox In {cbo店舗From, cbo店舗To}
                cbo.Items.Clear()
                For Each dtrRow As DataRow In dtb.Rows
                    cbo.Items.Add(CStr(dtrRow("CD")) & " " & CStr(dtrRow("NM")))
                Next
                cbo.DropDownWidth = 200
            Next
        End If
        ' Runs after layout. Setting each Text fires TextChanged, which fills the store name
        ' labels and raises Txtchg for every item.
        sub初期値_Set()
    End Sub

    Private Sub Frmプリント範囲_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' ShownGo comes first and Disp_New_Go second. sub中止 raises Disp_New_Go again after each
        ' reset.
        RaiseEvent Frmプリント範囲_ShownGo()
        RaiseEvent Frmプリント範囲_Disp_New_Go()
    End Sub

    '************************************************************************************************
    '*　機能：　入力項目の配置
    '*　引数:　intI 項目番号（フラグ 1:表示 10,11:自由選択 その他:非表示）
    '************************************************************************************************
    Private Sub sub項目_Layout(ByVal intI As Integer)
        With gudt項目Data(intI)
            ' Flag 1 shows the text boxes. Flags 10 and 11 show only the label and the free-select
            ' button, and only for items that have a free-select number.
            Dim blnShow As Boolean = (.mintFlag = 1)
            Dim blnTo As Boolean = blnShow And .mintToTxtFlag = 1
            ' The width is max(bytes, 2) * 9 + 10, so 6 bytes gives 64 pixels and 1 byte gives 28.
            ' intX is where "～" and the To box go, 4 pixels right of the From box.
            Dim intW As Integer = Math.Max(.mintNnsMaxByte, 2) * 9 + 10
            Dim intX As Integer = .mintPosX + intW + 4

            mlblItem(intI).Text = .mstrName.Trim
            ' The right-aligned label ends 5 pixels left of the From box.
            mlblItem(intI).SetBounds(.mintPosX - 175, .mintPosY, 170, 24)
            mlblItem(intI).Visible = blnShow Or (fncFree_No(intI) > 0 And (.mintFlag = 10 Or .mintFlag = 11))
            mbtnFree(intI).SetBounds(.mintPosX, .mintPosY, 120, 26)
            ' The free-select button takes the From box's place and shows only when the text boxes
            ' are hidden, so the two never overlap.
            mbtnFree(intI).Visible = mlblItem(intI).Visible And Not blnShow
            For Each txtBox As NnsTextBox.NnsTextBox In {mtxtFrom(intI), mtxtTo(intI)}
                txtBox.Width = intW
                txtBox.NnsMaxByte = .mintNnsMaxByte
                ' Date items (note flag 2) and item 16 take text. Item 16 is compared as a string
                ' in fnc項目Chk.
                txtBox.NnsNumeric = .mintNoteFlag <> 2 And intI <> 16
                ' The lower limit is the initial From value or 0, whichever is smaller. The upper
                ' limit is the initial To value, so an item's default To is also its maximum.
                txtBox.NnsMinValue = Math.Min(.mlngInitFrom, 0)
                txtBox.NnsMaxValue = .mlngInitTo
                ' For index 3, From gets TabIndex 30 and To gets 35, so each To follows its own
                ' From.
                txtBox.TabIndex = .mintIndex * 10 + If(txtBox Is mtxtTo(intI), 5, 0)
                txtBox.TabStop = .mintTabStop = 1
            Next
            mtxtFrom(intI).Location = New Point(.mintPosX, .mintPosY)
            mtxtFrom(intI).Visible = blnShow
            ' For the store item, a combo and a name label sit between From and "～", which pushes
            ' "～" and the To box 140 pixels to the right.
            If intI = 1 Then
                cbo店舗From.SetBounds(intX, .mintPosY, 22, 24)
                lbl店舗NmFrom.SetBounds(intX + 26, .mintPosY + 4, 110, 20)
                cbo店舗From.Visible = blnShow
                lbl店舗NmFrom.Visible = blnShow
                intX = intX + 140
            End If
            mlblKara(intI).SetBounds(intX, .mintPosY + 4, 22, 20)
            mlblKara(intI).Visible = blnTo
            mtxtTo(intI).Location = New Point(intX + 24, .mintPosY)
            mtxtTo(intI).Visible = blnTo
            If intI = 1 Then
                ' The To box ends at intX + 24 + intW, so the To combo starts 4 pixels after it.
                cbo店舗To.SetBounds(intX + 28 + intW, .mintPosY, 22, 24)
                lbl店舗NmTo.SetBounds(intX + 54 + intW, .mintPosY + 4, 110, 20)
                cbo店舗To.Visible = blnTo
                lbl店舗NmTo.Visible = blnTo
            End If
        End With
    End Sub

    '************************************************************************************************
    '*　機能：　チェックボックス・ラジオボックスの枠と各ボックスの配置（ラジオは最初のボックスを選択）
    '************************************************************************************************
    Private Sub sub枠_Layout(ByVal intG As Integer, ByVal udtData As udtチェック項目Data)
        Dim blnFlag As Boolean
        Dim intX As Integer
        Dim intY As Integer
        Dim strNm As String = ""
        Dim blnFirst As Boolean = True
        With udtData
            ' The group shows only when its flag is 1. Boxes inside a hidden group stay unseen
            ' even when their own flag is True.
            mgbx(intG).Text = .mstrGbxNm.Trim
            mgbx(intG).SetBounds(.mintLocationX, .mintLocationY, .mintSizeWidth, .mintSizeHeight)
            mgbx(intG).Visible = (.mintFlag = 1)
        End With
        For intJ As Integer = 1 To 8
            subBox_Data(udtData, intJ, blnFlag, intX, intY, strNm)
            mbox(intG, intJ).SetBounds(intX, intY, 180, 24)
            mbox(intG, intJ).Text = strNm
            mbox(intG, intJ).Visible = blnFlag
            ' Checking the first visible radio button fires subBox_Changed, so the matching
            ' gintRbn?_Type is set and the Rbn event is raised while the form loads.
            If intG > 2 And blnFlag And blnFirst And udtData.mintFlag = 1 Then
                CType(mbox(intG, intJ), RadioButton).Checked = True
                blnFirst = False
            End If
        Next
    End Sub

    ''' <summary>定義の intJ 番目のボックス（フラグ・位置・名称）</summary>
    Private Sub subBox_Data(ByVal udtData As udtチェック項目Data, ByVal intJ As Integer, ByRef blnFlag As Boolean, ByRef intX As Integer, ByRef intY As Integer, ByRef strNm As String)
        ' Maps position j to that position's flag, X, Y and name fields. A j outside 1 to 8 leaves
        ' the ByRef arguments unchanged.
        With udtData
            Select Case intJ
                Case 1
                    blnFlag = .mblnchkNm1Flag : intX = .mintchkNm1_X : intY = .mintchkNm1_Y : strNm = .mstrchkNm1
                Case 2
                    blnFlag = .mblnchkNm2Flag : intX = .mintchkNm2_X : intY = .mintchkNm2_Y : strNm = .mstrchkNm2
                Case 3
                    blnFlag = .mblnchkNm3Flag : intX = .mintchkNm3_X : intY = .mintchkNm3_Y : strNm = .mstrchkNm3
                Case 4
                    blnFlag = .mblnchkNm4Flag : intX = .mintchkNm4_X : intY = .mintchkNm4_Y : strNm = .mstrchkNm4
                Case 5
                    blnFlag = .mblnchkNm5Flag : intX = .mintchkNm5_X : intY = .mintchkNm5_Y : strNm = .mstrchkNm5
                Case 6
                    blnFlag = .mblnchkNm6Flag : intX = .mintchkNm6_X : intY = .mintchkNm6_Y : strNm = .mstrchkNm6
                Case 7
                    blnFlag = .mblnchkNm7Flag : intX = .mintchkNm7_X : intY = .mintchkNm7_Y : strNm = .mstrchkNm7
                Case 8
                    blnFlag = .mblnchkNm8Flag : intX = .mintchkNm8_X : intY = .mintchkNm8_Y : strNm = .mstrchkNm8
            End Select
        End With
    End Sub

    '************************************************************************************************
    '*　機能：　初期値セット（日付項目は起動日付）
    '************************************************************************************************
    Private Sub sub初期値_Set()
        For intI As Integer = 1 To 23
            With gudt項目Data(intI)
                ' Date items show the start date. Its yyyyMMdd number is split into yyyy/MM/dd by
                ' the "0000/00/00" format mask.
                If .mintNoteFlag = 2 Then
                    mtxtFrom(intI).Text = Format(gintSTART_Date, "0000/00/00")
                    mtxtTo(intI).Text = Format(gintSTART_Date, "0000/00/00")
                ElseIf intI = 16 Then
                    mtxtFrom(intI).Text = .mstrInitFrom.Trim
                    mtxtTo(intI).Text = .mstrInitTo
                Else
                    ' Other items show the numeric initial values, which sub項目_Layout also uses as
                    ' the range limits.
                    mtxtFrom(intI).Text = CStr(.mlngInitFrom)
                    mtxtTo(intI).Text = CStr(.mlngInitTo)
                End If
            End With
        Next
    End Sub

    '************************************************************************************************
    '*　機能：　入力チェック（表示している全項目）
    '*　戻値:　True:正常 False:エラー（mblnERR_On、その項目のガイダンスを表示。同じ項目の
    '*　　　　　エラーが続く間は表示中のメッセージ（17 など）を残す）
    '************************************************************************************************
    Public Function fnc入力Chk() As Boolean
        ' Keeps the previous error item before clearing it, so the message can be kept when the
        ' same item fails again.
        Dim intERR As Integer = mintERR_No
        mblnERR_On = False
        mintERR_No = 0
        For intI As Integer = 1 To 23
            ' Only shown items are checked, in item order. The first failure stops the loop, so at
            ' most one item is reported.
            If gudt項目Data(intI).mintFlag = 1 AndAlso Not fnc項目Chk(intI) Then
                mblnERR_On = True
                mintERR_No = intI
                ' If item 3 failed last time and fails again, the message is left as it is. Any
                ' other message shown for that error therefore stays.
                If intI <> intERR Then
                    CntFP.mcntFPstrMsg = gudt項目Data(intI).mstrMemo1.Trim
                    CntFP.cntsubFP_Disp(5)
                End If
                Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>１項目のチェック：日付、品番（文字）、数値の範囲、From が To 以下</summary>
    Private Function fnc項目Chk(ByVal intI As Integer) As Boolean
        ' The To box is checked and compared only when its flag is 1.
        Dim blnTo As Boolean = (gudt項目Data(intI).mintToTxtFlag = 1)
        Dim strFrom As String = mtxtFrom(intI).Text.Trim
        Dim strTo As String = mtxtTo(intI).Text.Trim
        If gudt項目Data(intI).mintNoteFlag = 2 Then
            ' Both dates must parse. Then yyyyMMdd numbers compare in calendar order, so a From
            ' later than To fails.
            If fnc日付(strFrom) = 0 OrElse (blnTo AndAlso fnc日付(strTo) = 0) Then
                Return False
            End If
            Return Not blnTo OrElse fnc日付(strFrom) <= fnc日付(strTo)
        ElseIf intI = 16 Then
            ' Ordinal comparison goes character by character, so "A10" counts as before "A9".
            Return Not blnTo OrElse String.CompareOrdinal(strFrom, strTo) <= 0
        Else
            ' Both boxes must pass NnsValueChk before CDec compares them as decimals. For example,
            ' From 100 with To 20 fails.
            If Not mtxtFrom(intI).NnsValueChk() OrElse (blnTo AndAlso Not mtxtTo(intI).NnsValueChk()) Then
                Return False
            End If
            Return Not blnTo OrElse CDec(strFrom) <= CDec(strTo)
        End If
    End Function

    ''' <summary>yyyy/MM/dd（または yyyyMMdd）を yyyyMMdd の数値に。日付でなければ 0</summary>
    Private Function fnc日付(ByVal strDate As String) As Integer
        Dim datDate As Date
        ' Removing the slashes lets both "yyyy/MM/dd" and "yyyyMMdd" parse. A null provider means
        ' the current culture. An impossible date, such as month 13, returns 0, which the caller
        ' treats as an error.
        If Date.TryParseExact(strDate.Replace("/", ""), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, datDate) Then
            Return CInt(Format(datDate, "yyyyMMdd"))
        End If
        Return 0
    End Function

    '************************************************************************************************
    '*　機能：　ファンクションキーの使用可否を表示に反映
    '************************************************************************************************
    Public Sub subFkey_Function()
        ' Copies the flags for keys 1 to 24 and redraws the buttons. Call this after changing
        ' Fkey, or the panel keeps its old state.
        For intI As Integer = 1 To 24
            CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
        Next
        CntFP.cntsubFP_Disp(1)
    End Sub

    '************************************************************************************************
    '*　機能：　ファンクションキー（1～12、Shift で 13～24）
    '*　　　　　3:中止 13:担当者 は画面内で処理、その他は入力チェックの後 Frmプリント範囲_Out
    '************************************************************************************************
    Private Sub subFkey_Press(ByVal intKey As Integer)
        ' Keys that are not enabled do nothing, whether they come from the keyboard or a button.
        If Not Fkey(intKey) Then
            Return
        End If
        Select Case intKey
            Case 3
                sub中止()
            Case 13
                sub担当者入力()
            Case Else
                ' Out is raised even when the check fails; the handler can read mblnERR_On to know
                ' whether the input passed.
                fnc入力Chk()
                RaiseEvent Frmプリント範囲_Out(intKey)
        End Select
        If intKey > 12 Then
            'Shift を離したのは開いた画面の中なので、キー表示を戻す
            CntFP.mblnShift = False
            CntFP.cntsubFP_Disp(1)
        End If
    End Sub

    Private Sub Frmプリント範囲_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' SuppressKeyPress keeps the key from the focused control. Shift+F1 gives 1 + 12 = 13, the
        ' person-code input.
        If e.KeyCode >= Keys.F1 AndAlso e.KeyCode <= Keys.F12 Then
            e.SuppressKeyPress = True
            subFkey_Press(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
        ElseIf e.KeyCode = Keys.ShiftKey AndAlso Not CntFP.mblnShift Then
            CntFP.mblnShift = True
            CntFP.cntsubFP_Disp(1)
        End If
    End Sub

    Private Sub Frmプリント範囲_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.mblnShift = False
            CntFP.cntsubFP_Disp(1)
        End If
    End Sub

    '************************************************************************************************
    '*　機能：　中止（入力を初期値に戻す）
    '************************************************************************************************
    Private Sub sub中止()
        ' Set first, so later focus changes do not check the values being restored.
        mblnChk_Cancel = True
        sub初期値_Set()
        ' Only check boxes are cleared, and the radio groups keep their current choice.
        For intJ As Integer = 1 To 8
            CType(mbox(1, intJ), CheckBox).Checked = False
            CType(mbox(2, intJ), CheckBox).Checked = False
        Next
        ' Clearing the error state lets the next Enter show that item's guidance again.
        mblnERR_On = False
        mintERR_No = 0
        CntFP.mcntFPstrMsg = ""
        CntFP.cntsubFP_Disp(5)
        RaiseEvent Frmプリント範囲_Disp_New_Go()
    End Sub

    '************************************************************************************************
    '*　機能：　担当者入力（担当者マスターにあるコードのみ）
    '************************************************************************************************
    Private Sub sub担当者入力()
        Dim lngCd As Long
        Dim strCd As String
        Using frm As New Frm担当者入力
            ' The dialog opens filled with the current person code.
            frm.txt担当者.Text = CStr(glngIni担当者)
            If frm.ShowDialog(Me) <> DialogResult.OK OrElse frm.txt担当者.Text.Trim = "" Then
                Return
            End If
            strCd = frm.txt担当者.Text.Trim
        End Using
        ' A code is accepted only if it parses as Long and the name lookup is not empty. The
        ' header shows it padded to five digits, so 42 appears as "00042".
        If Long.TryParse(strCd, lngCd) AndAlso gobjTanto.fnc名称_get(lngCd) <> "" Then
            glngIni担当者 = lngCd
            CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            CntHP.mcntHP_Disp()
        Else
            MsgBox("担当者コード " & strCd & " は登録されていません。", MsgBoxStyle.Exclamation)
        End If
    End Sub

    '************************************************************************************************
    '*　機能：　入力項目のイベント（ガイダンス表示・チェック・呼出し元への通知）
    '************************************************************************************************
    Private Sub subTxt_Enter(ByVal sender As Object, ByVal e As EventArgs)
        ' Tag holds the item number shared by From and To.
        Dim intI As Integer = CInt(CType(sender, Control).Tag)
        If Not mblnERR_On Then      '入力エラーの間はそのメッセージを残す
            CntFP.mcntFPstrMsg = gudt項目Data(intI).mstrMemo1.Trim
            CntFP.cntsubFP_Disp(5)
        End If
        RaiseEvent Frmプリント範囲_Got(intI)
    End Sub

    Private Sub subTxt_Leave(ByVal sender As Object, ByVal e As EventArgs)
        ' Checks every shown item, not just the one being left.
        If Not mblnChk_Cancel Then
            fnc入力Chk()
        End If
        RaiseEvent Frmプリント範囲_Lost(CInt(CType(sender, Control).Tag))
    End Sub

    Private Sub subTxt_Changed(ByVal sender As Object, ByVal e As EventArgs)
        Dim intI As Integer = CInt(CType(sender, Control).Tag)
        Dim intCd As Integer
        ' For the store item, the name label follows the typed code, and text that is not a number
        ' blanks it.
        If intI = 1 Then
            Dim lbl As Label = If(sender Is txt店舗From, lbl店舗NmFrom, lbl店舗NmTo)
            lbl.Text = If(Integer.TryParse(CType(sender, Control).Text, intCd), fncTenpo_Nm_Get(intCd), "")
        End If
        RaiseEvent Frmプリント範囲_Txtchg(intI)
    End Sub

    Private Sub subTxt_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        ' Enter raises TxtIn, then moves to the next tab stop, wrapping after the last one. The
        ' focus change fires Leave, which runs the input check.
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            RaiseEvent Frmプリント範囲_TxtIn(CInt(CType(sender, Control).Tag))
            Me.SelectNextControl(CType(sender, Control), True, True, True, True)
        End If
    End Sub

    Private Sub cbo店舗_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs) Handles cbo店舗From.SelectionChangeCommitted, cbo店舗To.SelectionChangeCommitted
        Dim txtBox As NnsTextBox.NnsTextBox = If(sender Is cbo店舗From, txt店舗From, txt店舗To)
        ' Takes the code before the first space of "CD NM". Setting Text updates the name label
        ' through TextChanged.
        txtBox.Text = Split(CStr(CType(sender, ComboBox).SelectedItem), " ")(0)
        txtBox.Focus()
    End Sub

    Private Sub subBox_Changed(ByVal sender As Object, ByVal e As EventArgs)
        ' Splits the Tag back into group and position, so 43 becomes group 4, box 3.
        Dim intG As Integer = CInt(CType(sender, Control).Tag) \ 10
        Dim intJ As Integer = CInt(CType(sender, Control).Tag) Mod 10
        Select Case intG
            Case 1
                RaiseEvent Frmプリント範囲_Chk1Chg(intJ)
            Case 2
                RaiseEvent Frmプリント範囲_Chk2chg(intJ)
        End Select
        ' Both the button losing its check and the one gaining it fire CheckedChanged. Only the
        ' checked one is recorded, so each radio change gives one Rbn event. Check boxes raise an
        ' event on both checking and unchecking.
        If intG > 2 AndAlso CType(sender, RadioButton).Checked Then
            Select Case intG
                Case 3
                    gintRbn1_Type = intJ
                    RaiseEvent Frmプリント範囲_Rbn1Chg(intJ)
                Case 4
                    gintRbn2_Type = intJ
                    RaiseEvent Frmプリント範囲_Rbn2Chg(intJ)
                Case 5
                    gintRbn3_Type = intJ
                    RaiseEvent Frmプリント範囲_Rbn3Chg(intJ)
            End Select
        End If
    End Sub

    '************************************************************************************************
    '*　機能：　自由選択（店舗・部門・仕入先・メーカー・季節）
    '************************************************************************************************
    ''' <summary>自由選択のイベント番号（自由選択のない項目は 0）</summary>
    Private Function fncFree_No(ByVal intI As Integer) As Integer
        ' The number is used for the Got event and for label visibility. Items that return 0 never
        ' show a free-select button.
        Select Case intI
            Case 1
                Return 101
            Case 6
                Return 102
            Case 7
                Return 103
            Case 8
                Return 104
            Case 19
                Return 105
        End Select
        Return 0
    End Function

    Private Sub subFree_Enter(ByVal sender As Object, ByVal e As EventArgs)
        ' A free-select button that gets focus reports 101 to 105 instead of its item number.
        RaiseEvent Frmプリント範囲_Got(fncFree_No(CInt(CType(sender, Control).Tag)))
    End Sub

    Private Sub subFree_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim intI As Integer = CInt(CType(sender, Control).Tag)
        Dim frm As Frm自由選択
        ' Only items 1, 6, 7, 8 and 19 can show a button, so Case Else here is item 19, the
        ' seasons.
        Select Case intI
            Case 1
                frm = gFrm店舗選択
            Case 6
                frm = gFrm部門選択
            Case 7
                frm = gFrm仕入選択
            Case 8
                frm = gFrmメーカー選択
            Case Else
                frm = mFrm季節選択
        End Select
        ' Each list is built only once. Opening it later keeps the earlier checks.
        If Not frm.mblnSet Then
            Select Case intI
                Case 1
                    Sub店舗自由選択()
                Case 6
                    frm.subList_Set(gobjBumon.fnc一覧_get())
                Case 7
                    frm.subList_Set(gobjSiire.fnc一覧_get())
                Case 8
                    frm.subList_Set(gobjMaker.fnc一覧_get())
                Case Else
                    Sub季節自由選択()
            End Select
        End If
        ' The title comes from the item's note contents.
        frm.Text = gudt項目Data(intI).mstrNoteContents.Trim & "の自由選択"
        frm.ShowDialog(Me)
        ' The caption shows the count of checked rows in the list, for example "選択(3)…", however
        ' the dialog was closed.
        mbtnFree(intI).Text = "選択(" & frm.fnc選択数() & ")…"
    End Sub

    ''' <summary>店舗の自由選択一覧を作る（選択はクリア）</summary>
    Public Sub Sub店舗自由選択()
        ' Rebuilding the list clears every check, so the caption goes back to plain "選択…".
        gFrm店舗選択.subList_Set(gobjTenpo.fnc一覧_get())
        mbtnFree(1).Text = "選択…"
    End Sub

    ''' <summary>季節の自由選択一覧を作る（その他名称の季節）</summary>
    Public Sub Sub季節自由選択()
        mFrm季節選択.subList_Set(gobjSNAME.fnc一覧_get(mint季節_MAIN))
    End Sub

End Class
