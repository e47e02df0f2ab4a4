' Runs a set-master listing. Main starts this form. Load opens or adopts the shared database
' connection and hands it and gobjCommDB to every global helper object. Load then copies start-up
' settings into globals, reads the screen definition XML into the global item, check box, radio
' and report-header arrays (writing a default file when none exists), and builds the two work
' DataTables. Shown wires the range dialog gFrmプリント範囲's events to the handlers here, fills its
' header and function-key bar and opens it modally; when it returns, this form closes and
' Application.Run ends. Function keys reach gFrmプリント範囲_Out, which checks the entries, fills
' gdtbMain through Fncデータ取得実行 (adding stock per store and child item when requested) and then
' shows the report form, prepares a PDF target or writes CSV lines, while FormClosed copies
' session settings back and releases the shared globals.
Option Strict Off
Option Explicit On

Imports NnsTextBox.NnsTextBox

Public Class mFrmMT1251

    '画面定義XMLファイル定義 
    Dim mstr画面定義_File As String = "\INI\MT1251_セット一覧表.xml" 'XMLファイル名
    ''' <summary>
    ''' Full path of the screen definition file, built in subXml_画面定義_Read by putting the start-up
    ''' folder in front of the relative name above. subXML_NoFile writes to the same path, so a
    ''' default file lands where the next run looks for it.
    ''' </summary>
    Dim mstrXml画面定義_File As String                         'XMLファイルパス名称
    ''' <summary>
    ''' One encoding object serves both the reader and the writer, so a default file written by
    ''' subXML_NoFile is read back with the same byte layout on the next start.
    ''' </summary>
    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Holds the last deserialized or default definition, where every string field is one
    ''' comma-separated record that subXml_to_項目Data splits. The Shown handler reads the printer
    ''' field directly, so this must be filled before the dialog is set up.
    ''' </summary>
    Public mXml画面定義 As mFrmMT1251.XmlData = Nothing                'XML読込データ領域
    ''' <summary>
    ''' XmlSerializer matches each public field of XmlData to an XML element of the same name. After
    ''' a field is renamed, an existing file's element for it is no longer read and the field stays
    ''' Nothing. Reading and writing share this one serializer instance.
    ''' </summary>
    Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(mFrmMT1251.XmlData))
    ''' <summary>ＸＭＬ項目定義</summary>
    Structure XmlData
        ''' <summary>
        ''' Column legend for the item records below. Position 0 is a placeholder that no parser
        ''' reads, followed by name, flag, key, X, Y, index, tab stop, home, order, note flag, note
        ''' text, to-text flag, init from, init to, max bytes, copy flag and two memos. These are
        ''' the positions sub各項目定義変換処理 reads by index.
        ''' </summary>
        Dim Xml名称 As String
        ''' <summary>
        ''' Parsed into gudt項目Data(0). Its first memo column, with trailing blanks trimmed, becomes
        ''' the dialog title gHeaderTitle.
        ''' </summary>
        Dim Xmlタイトル As String
        ''' <summary>
        ''' From Xml店舗 down to Xml年月日４, the fields feed gudt項目Data(1) through (23) in declaration
        ''' order. 店舗 is slot 1, 部門 slot 6, 仕入先 7, メーカー 8, 商品 9 and 品番 16, and code elsewhere tests
        ''' these slot numbers directly.
        ''' </summary>
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String

        Dim Xml大分類 As String
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String
        Dim Xml商品 As String
        Dim Xml得意先 As String
        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String

        Dim Xmlレポート As String
        Dim Xmlレジ As String
        ''' <summary>
        ''' Slot 16 is the only item record whose init range is kept as text rather than converted
        ''' to numbers, so its from and to columns may be blank or hold non-digit text.
        ''' </summary>
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String

        Dim Xml年月日 As String
        Dim Xml年月日２ As String
        Dim Xml年月日３ As String
        Dim Xml年月日４ As String

        ''' <summary>
        ''' Parsed by subチェックボックス定義変換処理 into check box groups 1 and 2. Each record holds a flag,
        ''' group caption, X, Y, width and height, then eight blocks of flag, X, Y and caption.
        ''' </summary>
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        ''' <summary>
        ''' The three radio records use the same 39-position layout as the check records and fill
        ''' radio groups 1 to 3.
        ''' </summary>
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xmlラジオ3 As String

        ''' <summary>
        ''' Report header records A to D fill gudt帳票ヘッダー項目Data(1) to (4) with up to thirty captions
        ''' each. The CSV title row is built from C and D only.
        ''' </summary>
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String

        ''' <summary>
        ''' Copied to gstrPrinterNm in every case, but shown in header slot 11 of the dialog only
        ''' when it is not blank after trimming.
        ''' </summary>
        Dim Xmlプリンター As String
    End Structure

    ''' <summary>
    ''' True only when Load opened the connection through gobjCommDB. FormClosed closes the
    ''' connection only in that case and leaves an adopted open connection untouched.
    ''' </summary>
    Dim mblnDBOpen As Boolean

    ''' <summary>
    ''' Row count of gdtbMain, taken after the set master read and again at the end of Fncデータ取得実行. A
    ''' final count of zero shows the no-data message and makes the fetch return False.
    ''' </summary>
    Dim mdecRec_Cnt As Decimal          '処理レコード数
    Dim mdecRec_Cnt_M As Decimal        '処理レコード数_Master'
    Dim mdecRec_Cnt_T As Decimal        '処理レコード数_Tran'

    Dim mTxtBox As NnsTextBox.NnsTextBox        'フォーカスのあるTEXTBOX
    Dim mintTag As Integer

    ''' <summary>
    ''' Raw command-line text. It is split on commas into gudtCommandData(1) to (5), and the first
    ''' part chooses gint処理タイプ.
    ''' </summary>
    Dim mstrCommand As String                           'コマンドライン

    ''' <summary>
    ''' Last focus code passed to gFrmプリント範囲_Got, so a repeated code is ignored. It starts at 0,
    ''' which means a first event with code 0 does nothing.
    ''' </summary>
    Private mintBakGot_e As Integer

    Dim mblnBumonFree_Get As Boolean

    Dim mblnMakerFree_Get As Boolean

    ''' <summary>
    ''' Set after the season free-selection setup has run once on focus code 105. Nothing in this
    ''' class clears it, so that setup runs at most once per form lifetime.
    ''' </summary>
    Dim mblnkisetFree_Get As Boolean

    '************************************************************************************************
    '*　機能：　初期処理　(スタートアップから呼ばれます)
    '*　引数:　なし
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

    End Sub

    '************************************************************************************************
    '*　機能：　メイン処理　
    '*　引数:　なし
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Public Shared Sub Main()
        '
        Dim frmMain As mFrmMT1251
        ' Application.Run shows this form and keeps the message loop going until the form closes.
        ' That happens at the end of the Shown handler once the range dialog returns, or when
        ' function key 1 closes both forms.
        frmMain = New mFrmMT1251()
        '
        Application.Run(frmMain)
    End Sub

    '************************************************************************************************
    '*　機能：　プログラム終了(フォーム)
    '*　引数:　なし
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub mFrmMT1251_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        '初期情報設定データ
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        ' Session values are copied back into Xml初期設定 before psb共通終了 runs, so that call sees the
        ' current operator, level and last CSV folder. The operator is zero-padded, so 42 becomes
        ' "00042"; the level gets at least one digit, so 3 becomes "3".
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        '
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        '*****************************************************************************
        '共通DB終了処理()
        '*****************************************************************************
        Call gobjCommDB.psb共通終了()

        'データベースクローズ
        If mblnDBOpen = True Then
            ' Only a connection this form opened is closed here; an adopted one is left open.
            gobjCommDB.mcnnMate.Close()
        End If

        gobjCommDB = Nothing

        gobjTenpo = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gobjSiire = Nothing
        gobjMaker = Nothing
        gobjSyohn = Nothing
        gobjSyohn_h = Nothing
        gobjSETMF = Nothing
        gobjSNAME = Nothing
        gFrmMs_Get = Nothing

        ' Both shared forms are disposed and then set to Nothing. gFrmプリント範囲_Lost tests that
        ' variable for Nothing before using it, which covers a call arriving after this point.
        gFrm集計明細.Dispose()
        gFrm集計明細 = Nothing
        gFrmプリント範囲.Dispose()
        gFrmプリント範囲 = Nothing


    End Sub

    '************************************************************************************************
    '*　機能：　ロード処理(フォーム) 
    '*　引数:　なし
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub mFrmMT1251_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'フォルダーの取得
        gstrAPL_PATH = Application.StartupPath

        ' The start-up folder is passed to gobjCommDB before pfc共通開始 runs, so that call already
        ' has the path. The same folder also prefixes the screen definition file later in Load.
        gobjCommDB.mstrPATH = gstrAPL_PATH
        '*****************************************************************************
        '共通DBフォーム用処理
        '*****************************************************************************
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            'ERR
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        'DB接続処理******************************************************************************
        If mcnnMate.State = ConnectionState.Closed Then
            'ADO 接続オープン()
            If gobjCommDB.pfcDBOpen = False Then
                ' End stops the process at once, so FormClosed and its write-back of settings do
                ' not run on this path.
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            ' When mcnnMate was closed, gobjCommDB opens a connection and this form adopts it and
            ' owns it. Otherwise the already open mcnnMate is handed to gobjCommDB and the owned
            ' flag stays False, so FormClosed will not close it.
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If
        'DB

        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        ' Every helper object and both shared forms receive the same connection object, so all
        ' their database work runs on one connection. These assignments must follow the open
        ' above, or they would copy a connection that is not yet set.
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn_h.mcnnMate = gobjCommDB.mcnnMate
        gobjSETMF.mcnnMate = gobjCommDB.mcnnMate
        gobjSNAME.mcnnMate = gobjCommDB.mcnnMate
        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate


        ' The one gobjCommDB instance is shared, so message lookups and common settings all come
        ' from the same object.
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBunri.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjSyohn_h.mobjcommDB = gobjCommDB
        gobjSETMF.mobjcommDB = gobjCommDB
        gobjSNAME.mobjcommDB = gobjCommDB
        gFrmプリント範囲.gobjCommDB = gobjCommDB



        '現在日付取得 
        gobjCommDB.pfcGetSysdate()
        '起動日付取得
        gintSTART_Date = gobjCommDB.mintSYSDATE
        ' These start values come from the database clock. Further down, Load replaces both with
        ' the local clock before any handler reads them.
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' Start-up settings are copied from Xml初期設定 into globals. FormClosed writes the operator,
        ' the level and the last CSV write folder back the other way.
        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last

        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗        '会社ごと
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage


        'ソース内に記載  汎用のため
        '表示非表示ｾﾞﾛの表示
        gintSyohnTenpoLock = 0
        ' Reads one その他名 record for the company with main key 999 and sub key 40, and its first
        ' value becomes gintSyohnTenpoLock. If the read fails the lock stays 0. A lock of 1 hides
        ' the store inputs in gFrmプリント範囲_ShownGo and leaves the two store columns blank in each
        ' CSV line.
        With gobjSNAME
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            '読込
            If .fncその他名_get = True Then
                gintSyohnTenpoLock = CInt(.mudtSNAME(0).mdecVALUE1)
            End If
        End With
        ' gobjSyohn receives the same lock value, so it follows the same setting.
        gobjSyohn.mintSyohnTenpoLock = gintSyohnTenpoLock

        ' Must be read before the definition file is parsed, because subXml_to_項目Data splits this
        ' string into gudtCommandData as its last step.
        mstrCommand = Command()       'コマンドライン

        Call subXml_画面定義_Read()
        ' A failed parse closes the form inside subXml_画面定義_Read. Leaving here avoids setting up
        ' masters and tables for a form that is closing.
        If Me.IsDisposed Then Exit Sub      '画面定義エラーで閉じた

        'システムマスター
        With gobjSystm
            ' The system record is cleared and read for the current company. The fiscal start and
            ' closing day it returns go to gobj日付管理 below and shape the date ranges filled in
            ' gFrmプリント範囲_Disp_New_Go.
            .subシステム_Clear_All()
            .mudtSYSTM(0).mintKAISYA = gintIni会社
            .fncシステム_get()
            gint期首 = .mudtSYSTM(0).mintHAJIME
            gint締日 = .mudtSYSTM(0).mintSIME
        End With

        gobj日付管理.mint週開始 = gintIni週開始曜日
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日
        ' These replace the database-clock values set earlier. Format gives an eight-digit
        ' yyyyMMdd string and a six-digit HHmmss string, which Option Strict Off converts into the
        ' integer globals.
        gintSTART_Date = Format(Now, "yyyyMMdd")                '起動日付取得
        gintSTART_Time = Format(Now, "HHmmss")                  '起動日付取得

        'データテーブル作成
        Call subMainDataTable_Set()

        ' Each table gets its columns and primary key only here. A second call would add columns
        ' that already exist and throw, so later code only clears the rows.
        Call subSyohn_HDataTable_Set()
        'データＣL
        gdtbSyohn_H.Clear()

    End Sub

    ''' <summary>
    ''' Runs after Load. It wires the dialog, prepares its header and keys, blocks in ShowDialog
    ''' until the dialog closes, and then closes this form.
    ''' </summary>
    Private Sub FrmMT1251_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim intI As Integer
        If Me.IsDisposed Then Exit Sub      'ロード中に閉じた（Mono はその後も Shown を起こす）
        ' Each dialog event is routed to a handler in this class, so what a key or focus change
        ' inside the dialog does is decided here. Function-key codes arrive in gFrmプリント範囲_Out.
        With gFrmプリント範囲
            'ｲﾍﾞﾝﾄ作成( コントロール転送用 ) 
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg

            '========================================================================================
            '変数初期化
            .mstr画面定義_File = mstr画面定義_File          'XMLの画面定義XMLファイルセット

            '項目定義
            ReDim .gudtCommandData(gudtCommandData.Length)
            ' After this assignment the dialog field and the global name refer to one and the same
            ' array, so writes through either are seen by both. The array created by the ReDim
            ' just above is replaced.
            .gudtCommandData = gudtCommandData

            ReDim .gudtチェックボックス項目Data(gudtチェックボックス項目Data.Length)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data

            ReDim .gudtラジオボックス項目Data(gudtラジオボックス項目Data.Length)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data

            ReDim .gudt項目Data(gudt項目Data.Length)
            .gudt項目Data = gudt項目Data

            ' Memo1 of the title record with trailing blanks removed; TrimEnd also drops the
            ' trailing full-width spaces of the default record. gHeaderTitle is reused for the
            ' header name, the CSV first line and the CSV and PDF file names.
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd

            ' The window caption is the program ID followed by the title with every full-width and
            ' half-width space removed, the same cleaning the CSV and PDF names use.
            .Text = gstrPGMID + Replace(Replace(gHeaderTitle, "　", ""), " ", "")
            '========================================================================================
            '画面初期処理
            .CntHP.mcntHP_Init()

            '名称セット
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrIni名称  '"会社名"
            .CntHP.mcntHP_NAME(2) = gstrVER          'Version
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            ' "####0" prints the number without leading zeros, so operator 42 shows as "42" here.
            ' Slot 8 is overwritten later in this handler with the padded form "00042".
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            ' A blank or all-space printer name leaves header slot 11 as mcntHP_Init set it.
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            .CntHP.mcntHP_Disp()

            'Funcキー表示
            .CntFP.mcntFP_Init()

            ' These flags and labels are copied into the dialog's Fkey array by the loop below,
            ' and several flags are overridden after it, so the effective on/off state is the one
            ' set after the loop.
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black

            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red

            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(12) = False
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black

            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black

            ' Copies the flags for F1 to F24 into Fkey. Keys with no setting above get whatever
            ' mcntFP_Init left in mcntFPintF_FUNC.
            For intI = 1 To 24
                .Fkey(intI) = .CntFP.mcntFPintF_FUNC(intI)
            Next
            .CntFP.cntsubFP_Disp(1)

            .mblnChk_Cancel = False

            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()

            ' Final key state: F3, F13 and F17 are turned on although their flags above were
            ' False, F12 stays off, and F9 keeps the False the loop copied.
            .Fkey(1) = True
            .Fkey(3) = True
            .Fkey(5) = True
            .Fkey(6) = True
            .Fkey(7) = True
            .Fkey(8) = True
            .Fkey(12) = False
            .Fkey(13) = True
            .Fkey(17) = True

            ' Called only after the Fkey array is final, so the dialog applies this state.
            .subFkey_Function()     'ﾌｧﾝｸｼｮﾝｷｰ制御

            '起動時処理
            Call subCommand_処理()

            'Main処理
            .ShowDialog()
            ' ShowDialog returns only after the dialog closes, so closing this form here ends
            ' Application.Run and triggers FormClosed.
            Me.Enabled = True               'Mono は無効なフォームの Close を受け付けないため
            Me.Close()
        End With

    End Sub
    '************************************************************************************************
    '*　機能：　コマンド処理
    '*　引数:
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub subCommand_処理()

        ' gudtCommandData(1) holds the first comma part of the command line, and an empty part
        ' gives type 0. Otherwise Val reads the leading number: "3" gives 3, "3x" gives 3 and "x"
        ' gives 0.
        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = Val(gudtCommandData(1).mstrConnand)
        End If


    End Sub

    ''' <summary>
    ''' Loads the screen definition. An existing file is deserialized and parsed inside a Try; any
    ''' failure shows message 90 and closes the form. When there is no file, the default records are
    ''' written to disk and then parsed.
    ''' </summary>
    Private Sub subXml_画面定義_Read()
        'XMLファイル存在チェック()
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File


        If System.IO.File.Exists(mstrXml画面定義_File) = True Then
            Dim srFile As New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                '読み込んで逆シリアル化する
                mXml画面定義 = CType(serializer.Deserialize(srFile), mFrmMT1251.XmlData)
                srFile.Close()

                ' Parsing stays inside the Try. A record with too few columns, or a non-numeric
                ' value in a numeric column, therefore lands in the Catch and closes the form just
                ' like broken XML.
                Call subXml_to_項目Data()
            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1) 'ERR  ＳＩＤ   起動できません。
                    End If
                End With
                ' The reader may already be closed when the failure came from parsing; closing a
                ' StreamReader a second time does not throw.
                srFile.Close()
                Me.Enabled = True           'Mono は無効なフォームの Close を受け付けないため
                Me.Close()
            End Try
        Else
            ' The default records are written first so the next start finds a file, and then the
            ' same in-memory values are parsed.
            Call subXML_NoFile()
            Call subXml_to_項目Data()
        End If

    End Sub
    '************************************************************************************************
    '*　機能：　XMLデフォルト書込(XMLファイルなし) 
    '*　引数:
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub subXML_NoFile()

        '項目      ,          inf   ,キー,Ｘ ,Ｙ ,I,T,H,O,NC,      OZ IN1 ,      STAM ,NSTX ,      OZDE ,SAMC

        '検索店舗ロック対応( 4：固定(変更不可）)

        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"
        ' Title record: the flag column is 0001 and the home column 0999, and the first memo
        ' column holds the list title followed by padding; that memo becomes gHeaderTitle.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000," +
                               "セットマスター一覧表" + "　" + "                                      ,                  ,"
        ' A worked item record: name 店舗コード*:, flag 0001 (compares equal to 1), key 3, position 220
        ' by 110, to-text flag 1, init range 0 to 0000000099999 (converts to 99999), and max bytes
        ' 5.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0001,003,0220,0110,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。" + "　" + "０－９９９９９                   ,                  ,"
        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0000,000,0220,0160,0000,0000,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"
        mXml画面定義.Xml日付 = "Dummy,在庫基準日*:   ,0001,001,0220,0160,0002,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000088888888,0000000010,00000000,基準日付を設定してください。                                   ,                  ,"
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0215,0000,0000,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。" + "　" + "０－９９９９                   ,                  ,"
        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0200,0000,0000,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。" + "　" + "０－９９９９                     ,                  ,"
        mXml画面定義.Xml部門 = "Dummy,部門*:      " + "　" + " ,0001,006,0220,0200,0003,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。" + "　" + "０－９９９９                     ,                  ,"
        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0001,007,0220,0250,0004,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。" + "　" + "０－９９９９９９               ,                  ,"
        mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ,0001,008,0220,0300,0005,0001,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。" + "　" + "０－９９９９９９９９９       ,                  ,"
        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0001,010,0220,0350,0006,0001,0101,00001,0000,商品　　              ,000000001,0000000000000,9999999999999,0000000013,00000001,商品を設定してください。" + "　" + "０－９９９９９９９９９           ,                  ,"
        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0554,0000,0000,0022,00001,0000,得意先　              ,000000001,0000000000000,0000000999999,0000000005,00000001,得意先を設定してください。" + "　" + "０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0000,011,0220,0234,0000,0000,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。" + "　" + "０－９９９９９９９９９         ,                  ,"
        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0000,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。" + "　" + "０－９９９９                   ,                  ,"
        ' Numbers with leading zeros convert like plain numbers, so this record's init range
        ' 0000000000070 to 0000000000090 becomes 70 to 90, and its max bytes become 2.
        mXml画面定義.Xml委託 = "Dummy,ランク設定 :   ,0000,019,0220,0480,0000,0000,0999,00001,0001,　　                  ,000000001,0000000000070,0000000000090,0000000002,00000000,ＡＢランクの累積構成比を設定してください。" + "　" + "             " + "　　　,                  ,"
        ' Init from is padded on the left with spaces before -100; the numeric conversion skips
        ' the spaces and reads -100.
        mXml画面定義.Xmlレポート = "Dummy,対象在庫 : ,0000,015,0220,0400,0000,0000,0999,00001,0000,対象在庫　　          ,000000001,         -100,0000000099999,0000000005,00000000,対象在庫数を設定してください。" + "　" + "０－９９９９  " + "　　" + "       ,                  ,"
        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0430,0000,0000,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。" + "　" + "０－９９９９  　　      " + "　　 ,                  ,"
        ' The init from column of this slot-16 record is all blanks, which a numeric conversion
        ' would reject. sub各項目定義変換処理 keeps slot 16 as text, so the blanks reach mstrInitFrom
        ' unchanged.
        mXml画面定義.Xml品番 = "Dummy,品番*: " + "　　　　,0000,021,0220,0436,0000,0000,0030,00001,0000,品番番号　            ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001,品番を設定してください。　　　　　　　　　　　　     " + "　　  ,                  ,"
        mXml画面定義.Xmlカラー = "Dummy,カラー*: " + "　　,0000,021,0220,0436,0000,0000,1308,00001,0000,カラー　　            ,000000001,0000000000000,0000000000999,0000000003,00000001,カラー番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xmlサイズ = "Dummy,サイズ*: " + "　　,0000,021,0220,0486,0000,0000,1306,00001,0000,サイズ                ,000000001,0000000000000,0000000000099,0000000003,00000001,サイズ番号を設定してください。　　　　　　　　　　　　     ,                  ,"
        mXml画面定義.Xml季節 = "Dummy,シーズン*: " + "　　,0000,021,0220,0160,0000,0000,1303,00001,0000,シーズン              ,000000001,0000000000000,0000000000009,0000000001,00000001,シーズン番号を設定してください。　　　　　　　　　　　　   ,                  ,"
        mXml画面定義.Xml年月日 = "Dummy,  仕入期間*: ,0000,001,0220,0215,0000,0000,0900,00001,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,仕入対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日２ = "Dummy,売上期間*: ,0000,001,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,売上対象期間を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日３ = "Dummy,年月日３*: ,0000,001,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"
        mXml画面定義.Xml年月日４ = "Dummy,年月日４*: ,0000,001,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000,年月日を設定してください。                                 ,                  ,"

        ' Check record layout: placeholder, group flag 1, group caption, group X 220, Y 500, width
        ' 590, height 062, then eight blocks of flag, X, Y and caption. Here block 1 is flagged 1
        ' at 160 by 024, and blocks 2 to 8 are flagged 0.
        mXml画面定義.Xmlチェック1 = "Dummy,1,在庫基準日で,220,500,590,062,1,160,024,在庫取得する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6            ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,０を印字する,220,500,590,062,1,152,024,数量０を印字する,0,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7,0,588,014,box8,"
        ' Position 0 starts with a full-width space, but no converter reads position 0, so the
        ' space has no effect. This radio group sits at 820 by 100, has group flag 0, and all
        ' eight option blocks are flagged 1.
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,縦軸項目　　,820,100,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
        mXml画面定義.Xmlラジオ2 = "　Dummy,0,期間指定    ,010,100,200,300,1,040,040,日 次   ,1,040,080,週      ,1,040,120,月　次  ,1,040,160,４半期  ,1,040,200,年　次  ,1,040,240,期間指定        ,0,588,014,box7,0,588,014,box8,"
        mXml画面定義.Xmlラジオ3 = "　Dummy,0,横軸項目    ,820,360,180,250,1,040,030,売上数  ,1,040,055,売上額  ,1,040,080,仕入数  ,1,040,105,仕入額  ,1,040,130,在庫数　,1,040,155,在庫額　        ,1,040,180,粗利益率,1,040,205,粗利益額,"
        ' Only positions 1 to 30 are read, and the unused trailing positions become empty strings.
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,親商品,商品名称,原価,原価(税込),売価,売価(税込),部門名称,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,子商品,商品名称,設定数量,原価,原価(税込),売価,売価(税込),現在庫,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' Record C gives the fourteen captions for the parent half of each CSV line. They are
        ' store, store name, parent item, name, department, name, supplier, name, maker, name,
        ' then two costs and two prices, in the order fncCSV_Write_Item writes the values.
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,店舗,店舗名称,親商品,商品名称,部門,部門名称,仕入先,仕入先名称,メーカー,メーカー名称,原価,原価(税込),売価,売価(税込),,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' Record D gives fifteen captions for the child half: line, child item, name, department,
        ' name, supplier, name, maker, name, quantity, two costs, two prices and stock. The
        ' fifteenth caption is written only when stock is requested.
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,行,子商品,商品名称,部門,部門名称,仕入先,仕入先名称,メーカー,メーカー名称,数量,原価,原価(税込),売価,売価(税込),在庫,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xmlプリンター = ""

        ' The False argument means an existing file at this path is overwritten, not appended to.
        Dim swFile As New System.IO.StreamWriter(mstrXml画面定義_File, False, Shift_JIS)

        'シリアル化し、XMLファイルに書き込む 
        serializer.Serialize(swFile, mXml画面定義)
        swFile.Close()

    End Sub
    '************************************************************************************************
    '*　機能：　ヘッダー部の項目定義(項目Data)の取り込み
    '*　引数:
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub subXml_to_項目Data()

        Dim strData() As String

        '==============================================================================================
        'ＸＭＬテキストを配列にセット
        'ヘッダー項目の定義Dataセット
        '項目      ,          inf   ,キー,Ｘ ,Ｙ ,I,T,H,O,NC,      OZ IN1 ,      STAM ,NSTX ,      OZDE ,SAMC
        gudt項目Data(0).mintHome = 14

        ' Each record is split on commas and parsed into the slot given as the second argument.
        ' The home value of 14 set for slot 0 just above is replaced by the title record's own
        ' home column when parsing succeeds.
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(strData, 0)
        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, 1)
        strData = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strData, 2)
        strData = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strData, 3)
        strData = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strData, 4)
        strData = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strData, 5)
        strData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strData, 6)
        strData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strData, 7)
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strData, 8)
        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, 9)
        strData = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strData, 10)
        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, 11)
        strData = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strData, 12)
        strData = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strData, 13)
        '
        strData = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strData, 14)

        strData = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strData, 15)

        strData = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(strData, 16)

        strData = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(strData, 17)
        strData = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(strData, 18)
        strData = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(strData, 19)

        strData = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(strData, 20)
        strData = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(strData, 21)

        strData = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(strData, 22)
        strData = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(strData, 23)


        'チェックボックスDataセット
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        Call subチェックボックス定義変換処理(strData, 1)
        strData = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strData, 2)

        'ﾗｼﾞｵボックスDataセット
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        Call subラジオボックス定義変換処理(strData, 1)
        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strData, 2)
        strData = Split(mXml画面定義.Xmlラジオ3, ",")
        Call subラジオボックス定義変換処理(strData, 3)

        '帳票ヘッダー項目ＤＡＴＡセット
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 1)
        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 2)
        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 3)
        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, 4)

        ' Copied whether or not it is blank, so an empty printer entry clears gstrPrinterNm.
        gstrPrinterNm = mXml画面定義.Xmlプリンター


        '============================================================
        'Commandデータセット
        '============================================================
        strData = Split(mstrCommand, ",")
        Call subＣｏｍｍａｎｄ項目定義変換処理(strData)


    End Sub
    '************************************************************************************************
    '*　機能：　チェックボックス項目定義変換 
    '*　引数:　strData 定義データ配列, intI 項目番号
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Reads positions 1 to 38, so each check record needs at least 39 comma-separated parts.
        ' Captions are trimmed, while flags and coordinates are converted implicitly under Option
        ' Strict Off, so "062" becomes 62 in a numeric field.
        gudtチェックボックス項目Data(intI).mintFlag = strData(1)
        gudtチェックボックス項目Data(intI).mstrGbxNm = strData(2)
        gudtチェックボックス項目Data(intI).mintLocationX = strData(3)
        gudtチェックボックス項目Data(intI).mintLocationY = strData(4)
        gudtチェックボックス項目Data(intI).mintSizeWidth = strData(5)
        gudtチェックボックス項目Data(intI).mintSizeHeight = strData(6)

        gudtチェックボックス項目Data(intI).mblnchkNm1Flag = strData(7)
        gudtチェックボックス項目Data(intI).mintchkNm1_X = strData(8)
        gudtチェックボックス項目Data(intI).mintchkNm1_Y = strData(9)
        gudtチェックボックス項目Data(intI).mstrchkNm1 = strData(10).Trim

        gudtチェックボックス項目Data(intI).mblnchkNm2Flag = strData(11)
        gudtチェックボックス項目Data(intI).mintchkNm2_X = strData(12)
        gudtチェックボックス項目Data(intI).mintchkNm2_Y = strData(13)
        gudtチェックボックス項目Data(intI).mstrchkNm2 = strData(14).Trim

        gudtチェックボックス項目Data(intI).mblnchkNm3Flag = strData(15)
        gudtチェックボックス項目Data(intI).mintchkNm3_X = strData(16)
        gudtチェックボックス項目Data(intI).mintchkNm3_Y = strData(17)
        gudtチェックボックス項目Data(intI).mstrchkNm3 = strData(18).Trim

        gudtチェックボックス項目Data(intI).mblnchkNm4Flag = strData(19)
        gudtチェックボックス項目Data(intI).mintchkNm4_X = strData(20)
        gudtチェックボックス項目Data(intI).mintchkNm4_Y = strData(21)
        gudtチェックボックス項目Data(intI).mstrchkNm4 = strData(22).Trim

        gudtチェックボックス項目Data(intI).mblnchkNm5Flag = strData(23)
        gudtチェックボックス項目Data(intI).mintchkNm5_X = strData(24)
        gudtチェックボックス項目Data(intI).mintchkNm5_Y = strData(25)
        gudtチェックボックス項目Data(intI).mstrchkNm5 = strData(26).Trim

        gudtチェックボックス項目Data(intI).mblnchkNm6Flag = strData(27)
        gudtチェックボックス項目Data(intI).mintchkNm6_X = strData(28)
        gudtチェックボックス項目Data(intI).mintchkNm6_Y = strData(29)
        gudtチェックボックス項目Data(intI).mstrchkNm6 = strData(30).Trim

        gudtチェックボックス項目Data(intI).mblnchkNm7Flag = strData(31)
        gudtチェックボックス項目Data(intI).mintchkNm7_X = strData(32)
        gudtチェックボックス項目Data(intI).mintchkNm7_Y = strData(33)
        gudtチェックボックス項目Data(intI).mstrchkNm7 = strData(34).Trim

        gudtチェックボックス項目Data(intI).mblnchkNm8Flag = strData(35)
        gudtチェックボックス項目Data(intI).mintchkNm8_X = strData(36)
        gudtチェックボックス項目Data(intI).mintchkNm8_Y = strData(37)
        gudtチェックボックス項目Data(intI).mstrchkNm8 = strData(38).Trim


    End Sub
    '************************************************************************************************
    '*　機能：　ラジオボックス項目定義変換 
    '*　引数:　strData 定義データ配列, intI 項目番号
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Uses the same positions and conversions as the check box converter, so a radio record
        ' also needs at least 39 parts.
        gudtラジオボックス項目Data(intI).mintFlag = strData(1)
        gudtラジオボックス項目Data(intI).mstrGbxNm = strData(2)
        gudtラジオボックス項目Data(intI).mintLocationX = strData(3)
        gudtラジオボックス項目Data(intI).mintLocationY = strData(4)
        gudtラジオボックス項目Data(intI).mintSizeWidth = strData(5)
        gudtラジオボックス項目Data(intI).mintSizeHeight = strData(6)

        gudtラジオボックス項目Data(intI).mblnchkNm1Flag = strData(7)
        gudtラジオボックス項目Data(intI).mintchkNm1_X = strData(8)
        gudtラジオボックス項目Data(intI).mintchkNm1_Y = strData(9)
        gudtラジオボックス項目Data(intI).mstrchkNm1 = strData(10).Trim

        gudtラジオボックス項目Data(intI).mblnchkNm2Flag = strData(11)
        gudtラジオボックス項目Data(intI).mintchkNm2_X = strData(12)
        gudtラジオボックス項目Data(intI).mintchkNm2_Y = strData(13)
        gudtラジオボックス項目Data(intI).mstrchkNm2 = strData(14).Trim

        gudtラジオボックス項目Data(intI).mblnchkNm3Flag = strData(15)
        gudtラジオボックス項目Data(intI).mintchkNm3_X = strData(16)
        gudtラジオボックス項目Data(intI).mintchkNm3_Y = strData(17)
        gudtラジオボックス項目Data(intI).mstrchkNm3 = strData(18).Trim

        gudtラジオボックス項目Data(intI).mblnchkNm4Flag = strData(19)
        gudtラジオボックス項目Data(intI).mintchkNm4_X = strData(20)
        gudtラジオボックス項目Data(intI).mintchkNm4_Y = strData(21)
        gudtラジオボックス項目Data(intI).mstrchkNm4 = strData(22).Trim

        gudtラジオボックス項目Data(intI).mblnchkNm5Flag = strData(23)
        gudtラジオボックス項目Data(intI).mintchkNm5_X = strData(24)
        gudtラジオボックス項目Data(intI).mintchkNm5_Y = strData(25)
        gudtラジオボックス項目Data(intI).mstrchkNm5 = strData(26).Trim

        gudtラジオボックス項目Data(intI).mblnchkNm6Flag = strData(27)
        gudtラジオボックス項目Data(intI).mintchkNm6_X = strData(28)
        gudtラジオボックス項目Data(intI).mintchkNm6_Y = strData(29)
        gudtラジオボックス項目Data(intI).mstrchkNm6 = strData(30).Trim

        gudtラジオボックス項目Data(intI).mblnchkNm7Flag = strData(31)
        gudtラジオボックス項目Data(intI).mintchkNm7_X = strData(32)
        gudtラジオボックス項目Data(intI).mintchkNm7_Y = strData(33)
        gudtラジオボックス項目Data(intI).mstrchkNm7 = strData(34).Trim

        gudtラジオボックス項目Data(intI).mblnchkNm8Flag = strData(35)
        gudtラジオボックス項目Data(intI).mintchkNm8_X = strData(36)
        gudtラジオボックス項目Data(intI).mintchkNm8_Y = strData(37)
        gudtラジオボックス項目Data(intI).mstrchkNm8 = strData(38).Trim

    End Sub
    '************************************************************************************************
    '*　機能：　ヘッダー項目定義変換処理 
    '*　引数:　strData 定義データ配列, intI 項目番号
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        ' Reads positions 1 to 18 of an item record by fixed index. Position 0 is skipped and
        ' anything after position 18 is ignored.
        gudt項目Data(intI).mstrName = strData(1)
        gudt項目Data(intI).mintFlag = strData(2)
        gudt項目Data(intI).mintKey = strData(3)
        gudt項目Data(intI).mintPosX = strData(4)
        gudt項目Data(intI).mintPosY = strData(5)
        gudt項目Data(intI).mintIndex = strData(6)
        gudt項目Data(intI).mintTabStop = strData(7)
        gudt項目Data(intI).mintHome = strData(8)
        gudt項目Data(intI).mintOrder = strData(9)
        gudt項目Data(intI).mintNoteFlag = strData(10)
        gudt項目Data(intI).mstrNoteContents = strData(11)
        '
        If gudt項目Data(intI).mintFlag = 1 Then
            gudt項目Data(intI).mintToTxtFlag = strData(12)
        Else
            gudt項目Data(intI).mintToTxtFlag = 0
        End If
        '
        If intI = 16 Then
            ' Slot 16 keeps both ends as text, and only the to end is trimmed. Every other slot
            ' converts both ends to numbers, so a blank there would fail the conversion.
            gudt項目Data(intI).mstrInitFrom = strData(13)
            gudt項目Data(intI).mstrInitTo = strData(14).Trim
        Else
            gudt項目Data(intI).mlngInitFrom = strData(13)
            gudt項目Data(intI).mlngInitTo = strData(14)
        End If
        '
        gudt項目Data(intI).mintNnsMaxByte = strData(15)
        gudt項目Data(intI).mintCopyFlag = strData(16)
        gudt項目Data(intI).mstrMemo1 = strData(17)
        gudt項目Data(intI).mstrMemo2 = strData(18)

    End Sub

    ''' <summary>
    ''' Maps part 0 to slot 1, part 1 to slot 2, and so on up to slot 5. Parts beyond the fifth are
    ''' ignored, and slots with no part keep their earlier values. An empty command line yields one
    ''' empty part, so slot 1 becomes empty.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(strData() As String)
        'Commandデータ定義変換処理 

        For intI As Integer = 0 To strData.GetUpperBound(0)

            Select Case intI
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)

            End Select
        Next

    End Sub
    '************************************************************************************************
    '*　機能：　帳票ヘッダー項目定義変換処理 
    '*　引数:　strData 定義データ配列, intI 項目番号
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm30 = strData(30)


    End Sub

    '************************************************************************************************
    '*
    '*　機能：　コントロール転送
    '*
    '*  備考:
    '************************************************************************************************
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)

        Select Case e
            Case 105

        End Select

    End Sub

    ''' <summary>
    ''' Restores the dialog's entry state. It runs when the dialog is first shown and again after
    ''' each display, print, PDF or CSV action. With the store lock at 1, the store range is set to
    ''' 0 to 0 and every store control is hidden.
    ''' </summary>
    Public Sub gFrmプリント範囲_ShownGo()
        With gFrmプリント範囲
            If gintSyohnTenpoLock = 1 Then

                .txt店舗From.Text = "0"
                .txt店舗To.Text = "0"
                .lbl店舗.Visible = False
                .txt店舗From.Visible = False
                .cbo店舗From.Visible = False
                .lbl店舗NmFrom.Visible = False
                .lbl店舗から.Visible = False
                .txt店舗To.Visible = False
                .cbo店舗To.Visible = False
                .lbl店舗NmTo.Visible = False
                .txt日付From.Focus()
            End If
            ' On every call the レポート from box is set to accept negative values down to -9999.
            .txtレポートFrom.NnsMinValue = -9999
            .txtレポートFrom.Nnsﾏｲﾅｽ = True


            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_Disp()

            ' The store from box is asked for focus last. When the store controls are hidden,
            ' Focus cannot move there and returns False, so the date from box focused above keeps
            ' the focus.
            .txt店舗From.Focus()
        End With
    End Sub
    '************************************************************************************************
    '*　機能：　前画面に戻るとき フォーム制御があったときに呼ばれます)
    '*
    '*  備考:
    '************************************************************************************************
    Public Sub gFrmプリント範囲_Disp_New_Go()
        '日付デフォルト
        With gobj日付管理
            ' Start and end are both set to the run date. Fnc日付範囲取得 and Fnc年月範囲取得 then work out
            ' the ranges, using the week start, fiscal start and closing day that Load passed to
            ' gobj日付管理.
            .mintStartDate = gintSTART_Date
            .mintEndDate = gintSTART_Date
            .Fnc日付範囲取得()
            .Fnc年月範囲取得()

            ' "0000/00/00" inserts slashes into the eight-digit value, so 12345678 shows as
            ' "1234/56/78". The same range goes to both period pairs.
            gFrmプリント範囲.txt年月日From.Text = Format(.mintStart月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日２From.Text = Format(.mintStart月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日To.Text = Format(.mintEnd月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日２To.Text = Format(.mintEnd月日付, "0000/00/00")

        End With

        With gFrmプリント範囲
            ' With the store lock, or with a fixed processing store (not 99999), input starts at
            ' the date. When all stores are allowed, it starts at the store box if the store item
            ' flag is 1; otherwise it starts at the first period box and Sub店舗自由選択 is called.
            If gintSyohnTenpoLock = 1 Then
                .txt日付From.Focus()
            Else
                If gintIni処理店舗 = 99999 Then
                    If .gudt項目Data(1).mintFlag = 1 Then
                        .txt店舗From.Focus()
                    Else
                        .txt年月日From.Focus()
                        .Sub店舗自由選択()
                    End If
                Else
                    .txt日付From.Focus()            '店舗固定の場合日付から
                End If
            End If

        End With
    End Sub

    '************************************************************************************************
    '*　機能：　コントロール転送 
    '*　引数:　ByVal e As Integer

    '*  備考:
    '************************************************************************************************
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)

        With gFrmプリント範囲

        End With

    End Sub
    '************************************************************************************************
    '*　機能：　コントロール転送 
    '*　引数:　ByVal e As Integer
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)

        ' The variable is Nothing once FormClosed has released the dialog, and in that case
        ' nothing is touched.
        If gFrmプリント範囲 Is Nothing Then
            '「閉じる」 Ｘボタン処理
        Else


            With gFrmプリント範囲

                If .mblnChk_Cancel = False Then

                End If
                ' The cancel flag is cleared on every focus loss, so a True set before one focus
                ' loss does not carry into the next.
                .mblnChk_Cancel = False
            End With

        End If

    End Sub
    '************************************************************************************************
    '*　機能：　コントロール転送 (ラジオイベント)
    '*　引数:　
    '*
    '*  備考:
    '************************************************************************************************
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

        With gFrmプリント範囲

            Select Case e
                Case 1

                Case 2

                Case 3

                Case 4

                Case 5

            End Select

        End With

    End Sub
    '************************************************************************************************
    '*　機能：　コントロール転送 (ラジオイベント)
    '*　引数:　
    '*
    '*  備考:
    '************************************************************************************************
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

        With gFrmプリント範囲

            Select Case e
                Case 1

                Case 2

                Case 3

                Case 4

                Case 5

            End Select

        End With

    End Sub

    '************************************************************************************************
    '*　機能：　コントロール転送 (ラジオイベント)
    '*　引数:　
    '*
    '*  備考:
    '************************************************************************************************
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

        With gFrmプリント範囲

            Select Case e
                Case 1

                Case 2

                Case 3

                Case 4

                Case 5

            End Select

        End With

    End Sub

    '************************************************************************************************
    '*　機能：　コントロール転送 (チェックイベント)
    '*　引数:　
    '*
    '*  備考:
    '************************************************************************************************
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

        With gFrmプリント範囲

            Select Case e
                Case 1

                Case 2

                Case 3

                Case 4

                Case 5

            End Select

        End With

    End Sub

    '************************************************************************************************
    '*　機能：　コントロール転送 (チェックイベント)
    '*　引数:　
    '*
    '*  備考:
    '************************************************************************************************
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)

        With gFrmプリント範囲

            Select Case e
                Case 1

                Case 2

                Case 3

                Case 4

                Case 5

            End Select

        End With

    End Sub

    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)
        ' Filters repeated focus events for the same code; only a change of code is processed.
        If mintBakGot_e <> e Then
            mintBakGot_e = e
            With gFrmプリント範囲
                Select Case e
                    Case 105
                        ' Code 105 runs the season free-selection setup once, and the flag stops
                        ' later focus visits from repeating it.
                        If mblnkisetFree_Get = False Then
                            .Sub季節自由選択()
                            mblnkisetFree_Get = True
                        End If
                End Select

            End With
        End If

    End Sub
    '************************************************************************************************
    '*　機能：　ＣＳＶ書出処理 
    '*　引数:　
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub subＣＳＶ書出処理()
        ' Shows message 26 and fills gobjCommDB's write settings, then lets pfcCSV_Write_Main pick
        ' the file. Status 0 writes the head and detail lines, 1 shows message 21, 2 shows message
        ' 22, and any other value shows message 20.
        Dim intRetC As Integer
        '出力ファイル名取得
        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        ' The dialog title and the default file name reuse the title with all full-width and
        ' half-width spaces removed.
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"
        ' With the last-folder setting at 1, the dialog starts in the folder of the previous
        ' successful export; otherwise it starts in the fixed folder.
        If gintIniCSV_WRITE_Last = 1 Then       '初期値の場所
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast     'ファイル出力フォルダー
        Else                                    '固定場所
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH         'ファイル出力フォルダー
        End If

        ' The file name is the cleaned title, an underscore, the program ID and ".csv".
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        gobjCommDB.pfcCSV_Write_Main()

        ' The status is read after pfcCSV_Write_Main returns, and each value gets its own message
        ' in the branches below.
        intRetC = gobjCommDB.mintCSV_Write_Status

        If intRetC = 0 Then 'OKのとき


            With gobjCommDB
                If .FncGET_MSG(26, 26) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            'ヘッダー部
            If fncCSV_Write_Head() = True Then
                '明細部
                If fncCSV_Write_Item() = True Then

                    With gobjCommDB
                        If .FncGET_MSG(27, 27) = True Then
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                        End If
                    End With
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    ' Only a fully written file updates the last folder, which FormClosed then
                    ' stores into Xml初期設定; a cancelled or failed export keeps the old value.
                    gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path 'CSV書込みパス

                End If
            End If
        ElseIf intRetC = 1 Then   ' 1:キャンセル
            With gobjCommDB
                If .FncGET_MSG(21, 21) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With

            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ElseIf intRetC = 2 Then   ' 2:ファイル重複

            With gobjCommDB
                If .FncGET_MSG(22, 22) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With

            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        Else

            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With

            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End If


    End Sub
    '************************************************************************************************
    '*　機能：　ＣＳＶヘッダー項目 
    '*　引数:　
    '*　戻値:　True:正常 False:異常
    '*
    '*  備考:
    '************************************************************************************************
    Private Function fncCSV_Write_Head() As Boolean
        Dim strHeader As String


        ' The first line is the cleaned title with the program ID in brackets and a CR LF. It is
        ' written with the second argument False, while every later line passes True.
        strHeader = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        ' The title row is written only after the first line succeeds, and either failure makes
        ' the head step return False, so no detail lines follow.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strHeader) = True Then
            If fncCSV_Write_Title() = True Then
                Return True
            Else
                Return False
            End If

        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If
    End Function
    '************************************************************************************************
    '*　機能：　ＣＳＶタイトル項目 
    '*　引数:　
    '*　戻値:　True:正常 False:異常
    '*
    '*  備考:
    '************************************************************************************************
    Private Function fncCSV_Write_Title() As Boolean
        Dim strTitle As String
        Dim intI As Integer


        'ヘッダー出力
        strTitle = ""
        ' Captions 1 to 14 of record 3 followed by captions 1 to 14 of record 4 give 28 columns,
        ' each followed by a comma, in the same order fncCSV_Write_Item writes its values.
        intI = 3
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm11 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm12 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm13 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm14 & ","
        intI = 4
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm11 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm12 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm13 & ","
        strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm14 & ","
        ' The stock caption is added only when stock was requested, giving 29 columns. The detail
        ' writer tests the same flag, so title and detail rows keep the same count.
        If gbln在庫取得 = True Then
            strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm15 & ","
        End If
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strTitle) = True Then

            Return True

        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If

    End Function

    '************************************************************************************************
    '*　機能：　ＣＳＶ明細項目 
    '*　引数:　
    '*　戻値:　True:正常 False:異常
    '*
    '*  備考:
    '************************************************************************************************
    Private Function fncCSV_Write_Item() As Boolean
        Dim intI As Integer
        Dim intMAX_Row As Integer
        Dim strHeader As String
        Dim udtRow As DataRow

        Dim ary_Key() As Object
        Dim rowFind As DataRow


        ' The progress bar runs from 0 to the row count minus one and steps once per row.
        intMAX_Row = gdtbMain.Rows.Count

        With gFrmプリント範囲
            gFrmプリント範囲.CntFP.mcntFPintPbar(0) = intMAX_Row - 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
            fncCSV_Write_Item = True


            For intI = 0 To intMAX_Row - 1
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intI
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                udtRow = gdtbMain.Rows(intI)

                strHeader = ""
                'ヘッダー出力

                If gintSyohnTenpoLock = 1 Then
                    ' With the store lock, the store code and name columns are written empty but
                    ' still present, so the column count does not change.
                    strHeader = strHeader & "" & ","
                    strHeader = strHeader & "" & ","
                Else
                    ' The store, department, supplier and maker names are each looked up by code
                    ' and placed right after that code.
                    strHeader = strHeader & Format(CInt(udtRow("TENPO")), "#0") & ","
                    strHeader = strHeader & fncTenpo_Nm_Get(CInt(udtRow("TENPO"))) & ","
                End If

                strHeader = strHeader & Format(CLng(udtRow("SYOHN")), "#0") & ","
                strHeader = strHeader & CStr(udtRow("NM")) & ","

                strHeader = strHeader & Format(CInt(udtRow("BUMON")), "#0") & ","
                strHeader = strHeader & fncBumon_Nm_Get(CInt(udtRow("BUMON"))) & ","
                strHeader = strHeader & Format(CInt(udtRow("SIIRE")), "#0") & ","
                strHeader = strHeader & fncSiire_Nm_Get(CInt(udtRow("SIIRE"))) & ","
                strHeader = strHeader & Format(CInt(udtRow("MAKER")), "#0") & ","
                strHeader = strHeader & fncMaker_Nm_Get(CInt(udtRow("MAKER"))) & ","
                ' Costs keep two decimals, so 123.4 becomes "123.40". Prices go through CInt,
                ' which rounds halves to even, so 2.5 prints as "2" and 3.5 as "4".
                strHeader = strHeader & Format(CDec(udtRow("DKIN")), "#0.00") & ","
                strHeader = strHeader & Format(CDec(udtRow("DKINS")), "#0.00") & ","
                strHeader = strHeader & Format(CInt(udtRow("UKIN")), "#0") & ","
                strHeader = strHeader & Format(CInt(udtRow("UKINS")), "#0") & ","
                ' The child half starts here: the SGYO line number, the child item code SJAN, its
                ' own name, and its department, supplier and maker with their names.
                strHeader = strHeader & Format(CInt(udtRow("SGYO")), "#0") & ","
                strHeader = strHeader & Format(CLng(udtRow("SJAN")), "#0") & ","
                strHeader = strHeader & CStr(udtRow("SNM")) & ","

                strHeader = strHeader & Format(CInt(udtRow("SBUMON")), "#0") & ","
                strHeader = strHeader & fncBumon_Nm_Get(CInt(udtRow("SBUMON"))) & ","
                strHeader = strHeader & Format(CInt(udtRow("SSIIRE")), "#0") & ","
                strHeader = strHeader & fncSiire_Nm_Get(CInt(udtRow("SSIIRE"))) & ","
                strHeader = strHeader & Format(CInt(udtRow("SMAKER")), "#0") & ","
                strHeader = strHeader & fncMaker_Nm_Get(CInt(udtRow("SMAKER"))) & ","
                strHeader = strHeader & Format(CInt(udtRow("SKOSU")), "#0") & ","
                strHeader = strHeader & Format(CDec(udtRow("SDKIN")), "#0.00") & ","
                strHeader = strHeader & Format(CDec(udtRow("SDKINS")), "#0.00") & ","
                strHeader = strHeader & Format(CInt(udtRow("SUKIN")), "#0") & ","
                strHeader = strHeader & Format(CInt(udtRow("SUKINS")), "#0") & ","
                ' Stock is looked up in gdtbSyohn_H by store and child item code, and a pair with
                ' no row prints "0".
                If gbln在庫取得 = True Then
                    ReDim ary_Key(1)
                    ary_Key(0) = CInt(udtRow("TENPO"))
                    ary_Key(1) = CLng(udtRow("SJAN"))
                    rowFind = gdtbSyohn_H.Rows.Find(ary_Key)
                    If rowFind Is Nothing Then
                        strHeader = strHeader & "0" & ","
                    Else
                        strHeader = strHeader & CDec(rowFind("ZAIKO")) & ","
                    End If
                End If

                ' The first failed line stops the loop and returns False; lines already written
                ' stay in the file.
                If FncCSV_Write(strHeader) = False Then
                    fncCSV_Write_Item = False
                    Exit Function
                End If

            Next

        End With


    End Function
    '************************************************************************************************
    '*　機能：　ＣＳＶデータライン登録 
    '*　引数:　
    '*　戻値:　True:正常 False:異常
    '*
    '*  備考:
    '************************************************************************************************
    Private Function FncCSV_Write(ByVal strData As String) As Boolean
        ' Writes one detail line. On failure it shows message 20 in a message box and returns
        ' False.
        Dim blnRet As Boolean

        blnRet = True

        'ヘッダー出力
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then

        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            blnRet = False
        End If

        Return blnRet
    End Function

    '************************************************************************************************
    '*　機能：　データ⇒データテーブル取込み処理
    '*　引数:　intType 処理タイプ
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer)
        ' Handles type 0 only: each row of the aggregation result gudtOutTable_1 is passed to
        ' subRowData_Syori, which merges it into gdtbSyohn_H.
        Dim intI As Integer
        Dim intMAX_Row As Integer
        With gFrm集計明細
            Select Case intType
                Case 0
                    intMAX_Row = .gudtOutTable_1.Rows.Count
                    For intI = 0 To intMAX_Row - 1
                        subRowData_Syori(intType, .gudtOutTable_1.Rows(intI))
                    Next
            End Select

        End With

    End Sub
    '************************************************************************************************
    '*　機能：　データ⇒データテーブル１行処理
    '*　引数:　intType 処理タイプ, dROW 集計行
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub subRowData_Syori(ByVal intType As Integer, ByVal dROW As DataRow)

        Dim ary_Key(1) As Object
        Dim rowFind As DataRow

        ' The result row's store and item code become the search key, and gItemData keeps them as
        ' the last pair processed.
        gItemData.intTenpo = dROW("GTENPO")
        gItemData.lngJan = dROW("GSYOHN")
        ary_Key(0) = gItemData.intTenpo
        ary_Key(1) = gItemData.lngJan


        ' Result rows for pairs not in the work table are skipped, so only the store and child
        ' item pairs built from gdtbMain receive stock.
        rowFind = gdtbSyohn_H.Rows.Find(ary_Key)
        If rowFind Is Nothing Then
            '無し
            Exit Sub
        Else
            '在庫数
            subMain_Update(intType, rowFind, dROW)

        End If


    End Sub
    '************************************************************************************************
    '*　機能：　データ⇒データテーブル商品マスター更新処理
    '*　引数:　intType 処理タイプ, rowFind 更新行, dRow 集計行
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub subMain_Update(ByVal intType As Integer, ByVal rowFind As DataRow, ByVal dRow As DataRow)

        Select Case intType
            Case 0
                ' Quantities accumulate. Two result rows of 5 and -2 for one pair leave ZAIKO at
                ' 3, starting from its default of 0.
                rowFind("ZAIKO") = CDec(rowFind("ZAIKO")) + CDec(dRow("TOT1_KOSU"))

        End Select

    End Sub
    '************************************************************************************************
    '*　機能：　メインデータテーブル⇒商品データテーブル作成処理
    '*　引数:　なし
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub subdtbMain_Syori_To_Syohn_H()
        ' Builds the stock work table with one row per distinct store and child item pair found in
        ' gdtbMain, each with ZAIKO at its default of 0.
        Dim intI As Integer
        Dim intMAX_Row As Integer

        Dim udtRow As DataRow
        Dim ary_Key(1) As Object
        Dim rowFind As DataRow


        gdtbSyohn_H.Clear()

        intMAX_Row = gdtbMain.Rows.Count
        For intI = 0 To intMAX_Row - 1
            udtRow = gdtbMain.Rows(intI)
            ary_Key(0) = CInt(udtRow("TENPO"))
            ary_Key(1) = CLng(udtRow("SJAN"))

            ' Find on the two-column primary key removes duplicates. Two parent sets at store 1
            ' that both contain child 100 add a single row (1, 100).
            rowFind = gdtbSyohn_H.Rows.Find(ary_Key)

            '無し
            If rowFind Is Nothing Then

                rowFind = gdtbSyohn_H.NewRow()
                rowFind("TENPO") = CInt(udtRow("TENPO"))
                ' The child code SJAN goes into the SYOHN column, so the work table is keyed by
                ' child item, not by parent item.
                rowFind("SYOHN") = CLng(udtRow("SJAN"))
                gdtbSyohn_H.Rows.Add(rowFind)

            End If

        Next

    End Sub
    '************************************************************************************************
    '*　機能：　メインDataTableのセット
    '*　引数:　なし
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub subMainDataTable_Set()
        ' The primary key is store, parent item and line SGYO. One parent may hold several lines,
        ' but the DataTable rejects a second row with the same three values.
        Dim udtKEY(2) As DataColumn

        gdtbMain.Clear()

        'Primary Key Set
        udtKEY(0) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
        ' Defaults apply to any column a filler leaves unset, so new rows hold 0 or an empty
        ' string instead of DBNull. The CInt, CDec and CStr calls in the CSV writer depend on
        ' that.
        gdtbMain.Columns("TENPO").DefaultValue = 0
        udtKEY(1) = gdtbMain.Columns.Add("SYOHN", GetType(Long))
        gdtbMain.Columns("SYOHN").DefaultValue = 0
        udtKEY(2) = gdtbMain.Columns.Add("SGYO", GetType(Integer))
        gdtbMain.Columns("SGYO").DefaultValue = 0

        gdtbMain.PrimaryKey = udtKEY
        '
        gdtbMain.Columns.Add("NM", GetType(String))
        gdtbMain.Columns("NM").DefaultValue = ""
        '
        gdtbMain.Columns.Add("BUMON", GetType(Integer))
        gdtbMain.Columns("BUMON").DefaultValue = 0
        gdtbMain.Columns.Add("SIIRE", GetType(Integer))
        gdtbMain.Columns("SIIRE").DefaultValue = 0
        gdtbMain.Columns.Add("MAKER", GetType(Integer))
        gdtbMain.Columns("MAKER").DefaultValue = 0
        gdtbMain.Columns.Add("DKIN", GetType(Decimal))
        gdtbMain.Columns("DKIN").DefaultValue = 0
        gdtbMain.Columns.Add("DKINS", GetType(Decimal))
        gdtbMain.Columns("DKINS").DefaultValue = 0
        gdtbMain.Columns.Add("UKIN", GetType(Decimal))
        gdtbMain.Columns("UKIN").DefaultValue = 0
        gdtbMain.Columns.Add("UKINS", GetType(Decimal))
        gdtbMain.Columns("UKINS").DefaultValue = 0

        ' Columns prefixed with S describe the child line of the set, and the ones before them
        ' describe the parent item.
        gdtbMain.Columns.Add("SJAN", GetType(Long))
        gdtbMain.Columns("SJAN").DefaultValue = 0
        gdtbMain.Columns.Add("SNM", GetType(String))
        gdtbMain.Columns("SNM").DefaultValue = ""
        gdtbMain.Columns.Add("SBUMON", GetType(Integer))
        gdtbMain.Columns("SBUMON").DefaultValue = 0
        gdtbMain.Columns.Add("SSIIRE", GetType(Integer))
        gdtbMain.Columns("SSIIRE").DefaultValue = 0
        gdtbMain.Columns.Add("SMAKER", GetType(Integer))
        gdtbMain.Columns("SMAKER").DefaultValue = 0
        gdtbMain.Columns.Add("SKOSU", GetType(Integer))
        gdtbMain.Columns("SKOSU").DefaultValue = 0
        gdtbMain.Columns.Add("SDKIN", GetType(Decimal))
        gdtbMain.Columns("SDKIN").DefaultValue = 0
        gdtbMain.Columns.Add("SDKINS", GetType(Decimal))
        gdtbMain.Columns("SDKINS").DefaultValue = 0
        gdtbMain.Columns.Add("SUKIN", GetType(Decimal))
        gdtbMain.Columns("SUKIN").DefaultValue = 0
        gdtbMain.Columns.Add("SUKINS", GetType(Decimal))
        gdtbMain.Columns("SUKINS").DefaultValue = 0
    End Sub

    '************************************************************************************************
    '*　機能：　商品DataTableのセット
    '*　引数:　なし
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub subSyohn_HDataTable_Set()
        ' Stock work table keyed by store and item. ZAIKO is an Integer column, so summed
        ' quantities are stored as whole numbers.
        Dim udtKEY(1) As DataColumn

        gdtbSyohn_H.Clear()

        'Primary Key Set
        udtKEY(0) = gdtbSyohn_H.Columns.Add("TENPO", GetType(Integer))
        gdtbSyohn_H.Columns("TENPO").DefaultValue = 0
        udtKEY(1) = gdtbSyohn_H.Columns.Add("SYOHN", GetType(Long))
        gdtbSyohn_H.Columns("SYOHN").DefaultValue = 0

        gdtbSyohn_H.PrimaryKey = udtKEY

        gdtbSyohn_H.Columns.Add("ZAIKO", GetType(Integer))
        gdtbSyohn_H.Columns("ZAIKO").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Handles the function-key code from the dialog. Code 17 opens the settings form and 1 ends
    ''' the program; 5, 6, 7 and 8 check the entries, fetch data, then display, print, prepare a PDF
    ''' target or write CSV. Each of these four paths ends by calling gFrmプリント範囲_ShownGo to restore
    ''' the entry state.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        ' A new report form is created on each call and disposed after it is shown once.
        Dim frmRPT As New mFrmRptPrint
        With gFrmプリント範囲

            ' The progress bar is reset to a 0 to 20 scale and the message line is cleared before
            ' any action.
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0

            .CntFP.cntsubFP_Disp(6)

            gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            '選択された項目に対する処理を行う
            Select Case e
                ' The settings form is modal, and the key bar is redrawn once it returns.
                Case 17     '17:設定　　
                    Dim obj設定 As New FrmMT1251_設定()
                    obj設定.ShowDialog()
                    obj設定.Dispose()
                    obj設定 = Nothing

                    gFrmプリント範囲.CntFP.cntsubFP_Disp(1)

                Case 1
                    '1:終了　　．
                    glngIni担当者 = .glngIni担当者

                    ' The operator code from the dialog was copied back just above, so FormClosed
                    ' saves it. Closing the dialog lets the ShowDialog in the Shown handler
                    ' return, and closing this form runs FormClosed.
                    gFrmプリント範囲.Close()
                    Me.Close()
                Case 5
                    '実行条件チェック
                    If fnc実行条件チェック() = False Then
                    Else
                        ' gintPrintType is set before the report form is shown: 1 for display, 2
                        ' for print, 3 for PDF.
                        If Fncデータ取得実行() = True Then
                            gintPrintType = 1
                            frmRPT.ShowDialog()
                            frmRPT.Dispose()
                            frmRPT = Nothing
                        End If
                    End If
                    gFrmプリント範囲_ShownGo()
                Case 6
                    '6:印刷
                    If fnc実行条件チェック() = False Then
                    Else
                        If Fncデータ取得実行() = True Then
                            ' Messages 24 and 25 bracket the print, and the Refresh draws the
                            ' first message before the modal report form takes over.
                            gintPrintType = 2
                            With gobjCommDB
                                If .FncGET_MSG(24, 24) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            gFrmプリント範囲.CntFP.Refresh()
                            frmRPT.ShowDialog()
                            frmRPT.Dispose()
                            frmRPT = Nothing
                            With gobjCommDB
                                If .FncGET_MSG(25, 25) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                    gFrmプリント範囲_ShownGo()

                Case 7
                    '7:ＰＤＦ出力　　．
                    If fnc実行条件チェック() = True Then
                        If Fncデータ取得実行() = True Then
                            With gobjCommDB
                                If .FncGET_MSG(28, 28) = True Then
                                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                                End If
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            ' The report form is shown only when the file dialog returned status
                            ' 0; cancel, duplicate and error just leave their message.
                            If subPDFFile_Out() = 0 Then
                                gintPrintType = 3
                                frmRPT.ShowDialog()
                                frmRPT.Dispose()
                                frmRPT = Nothing
                            End If
                        Else
                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With
                            .CntFP.cntsubFP_Disp(5)

                        End If
                    End If
                    gFrmプリント範囲_ShownGo()

                Case 8
                    '8:ＣＳＶ書出し　　．
                    If fnc実行条件チェック() = False Then
                    Else
                        If Fncデータ取得実行() = True Then
                            ' The CSV writer reads the gdtbMain that Fncデータ取得実行 has just filled
                            ' and possibly sorted.
                            subＣＳＶ書出処理()
                        End If
                    End If
                    gFrmプリント範囲_ShownGo()

            End Select
        End With
    End Sub

    '************************************************************************************************
    '*　機能：　実行条件チェック       文字入力チェック後のチェック
    '*　引数:　
    '*　戻値:　True:実行可 False:実行不可
    '*
    '*  備考:
    '************************************************************************************************
    Private Function fnc実行条件チェック() As Boolean
        ' If the dialog's own input checks flagged an error, message 17 is shown and False is
        ' returned. Otherwise the stock check box state is stored in gbln在庫取得, which decides the
        ' stock aggregation, the extra title caption and the extra detail column.
        Dim blnRet As Boolean
        blnRet = True


        With gFrmプリント範囲
            If .mblnERR_On = True Then

                With gobjCommDB
                    If .FncGET_MSG(17, 17) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)

                blnRet = False
                Return blnRet
            End If


            gbln在庫取得 = .chk1_1.Checked

        End With

        Return blnRet
    End Function

    '************************************************************************************************
    '*　機能：　帳票用にデータ取手段
    '*　引数:　
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub sub集計明細_共通項目作成()

        ' Turns the dialog entries into filters on gFrm集計明細.gPara基本: slot 3 store, 6 department, 7
        ' supplier, 8 maker, and 10 item (taken from item slot 9). An item flag of 0 adds no
        ' filter, and flag 10 or 11 copies the free selection list instead of a range.
        With gFrm集計明細

            If gudt項目Data(1).mintFlag <> 0 Then '1:処理店舗
                If gintIni処理店舗 = 99999 Then
                    If gudt項目Data(1).mintFlag = 10 Or gudt項目Data(1).mintFlag = 11 Then
                        sub店舗_範囲_To_集計()
                    Else
                        ' Store 0 to 99999 or more means all stores, so the filter is switched
                        ' off; anything else becomes a from-to filter. A fixed processing store
                        ' filters on that single store whatever the boxes hold. CLng needs digits
                        ' in the boxes, because empty text throws.
                        If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                            .gPara基本(3).blnWhereFlag = False
                        Else
                            .gPara基本(3).blnWhereFlag = True
                            .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                            .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                        End If
                    End If
                Else
                    .gPara基本(3).blnWhereFlag = True
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If


            If gudt項目Data(6).mintFlag <> 0 Then  '6:部門
                If gudt項目Data(6).mintFlag = 10 Or gudt項目Data(6).mintFlag = 11 Then
                    sub部門_範囲_To_集計()
                Else
                    ' A full range, such as department 0 to 9999, adds no filter and leaves the
                    ' slot as subPara_new set it. Otherwise the to-text flag decides: 10 to 20
                    ' filters 10 to 20 with flag 1, and 10 to 10 with flag 0.
                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                    Else
                        .gPara基本(6).blnWhereFlag = True
                        If gudt項目Data(6).mintToTxtFlag = 1 Then
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                        Else
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門From.Text)
                        End If
                    End If
                End If
            End If

            If gudt項目Data(7).mintFlag <> 0 Then '7:仕入先
                If gudt項目Data(7).mintFlag = 10 Or gudt項目Data(7).mintFlag = 11 Then
                    sub仕入先_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                    Else
                        .gPara基本(7).blnWhereFlag = True
                        If gudt項目Data(7).mintToTxtFlag = 1 Then
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                        Else
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先From.Text)
                        End If
                    End If
                End If
            End If

            If gudt項目Data(8).mintFlag <> 0 Then '8:メーカー
                If gudt項目Data(8).mintFlag = 10 Or gudt項目Data(8).mintFlag = 11 Then
                    subメーカー_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                    Else
                        .gPara基本(8).blnWhereFlag = True
                        If gudt項目Data(8).mintToTxtFlag = 1 Then
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                        Else
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                        End If
                    End If
                End If
            End If

            ' Item slot 9 maps to filter slot 10. The bound 9999999999999 is beyond Integer but
            ' within Long, so the comparison works through CLng.
            If gudt項目Data(9).mintFlag <> 0 Then '9:対象商品
                If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(10).blnWhereFlag = True
                    If gudt項目Data(9).mintToTxtFlag = 1 Then
                        .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                        .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
                    Else
                        .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                        .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品From.Text)
                    End If
                End If
            End If

        End With
    End Sub

    '************************************************************************************************
    '*　機能：　ＳＥＴマスター Where 条件作成
    '*　引数:　ByRef mstrSQL_Where As String
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub SubSETMF_Where_Set(ByRef mstrSQL_Where As String)
        ' Builds AND clauses on alias B for store, department, supplier, maker and item code, and
        ' returns them through the ByRef string; an empty result means no filter. The IN lists
        ' kept on gFrm集計明細 are rebuilt on each call.
        Dim intI As Integer
        mstrSQL_Where = ""

        With gFrm集計明細
            .mstrWhereInTenpo = ""
            .mstrWhereInBumon = ""
            .mstrWhereInSiire = ""
            .mstrWhereInMaker = ""

            '自由選択か
            If .mblnTenpoFree = True Then
                ' A free list starts with 0, so the IN list is never empty. Selected stores 3 and
                ' 5 give "B.TENPO   IN ( 0 ,3,5 )", and with none selected only 0 is listed.
                .mstrWhereInTenpo = " IN ( 0 "
                For intI = 0 To .mintTENPO_Free_MAX - 1
                    .mstrWhereInTenpo = .mstrWhereInTenpo & "," & Format(.mudtTENPO_SET(intI), "####0")
                Next
                .mstrWhereInTenpo = .mstrWhereInTenpo & " ) "
                mstrSQL_Where = mstrSQL_Where & "" &
                                    "  AND  B.TENPO  " & .mstrWhereInTenpo
            Else
                If .gPara基本(3).blnWhereFlag = True Then
                    With .gPara基本(3)
                        ' Equal ends give an equality test, so 4 to 4 becomes "B.TENPO = 4". When
                        ' the store filter is on, the store lock's 0 to 0 becomes "B.TENPO = 0".
                        If .lngFrom = .lngTo Then
                            mstrSQL_Where = mstrSQL_Where & "" &
                                                    "  AND  B.TENPO = " & .lngFrom
                        Else
                            ' A full range writes nothing. Any other range becomes a BETWEEN with
                            ' both ends, so 10 to 20 gives "B.TENPO  BETWEEN 10 AND 20".
                            If .lngFrom = 0 And .lngTo >= 99999 Then
                            Else
                                'ｺｰﾄﾞの範囲
                                mstrSQL_Where = mstrSQL_Where & "" &
                                                    "  AND  B.TENPO  BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    End With
                End If
            End If

            '自由選択か
            If .mblnBumonFree = True Then
                .mstrWhereInBumon = " IN ( 0 "
                For intI = 0 To .mintBUMON_Free_MAX - 1
                    .mstrWhereInBumon = .mstrWhereInBumon & "," & Format(.mudtBUMON_SET(intI), "####0")
                Next
                .mstrWhereInBumon = .mstrWhereInBumon & " ) "
                mstrSQL_Where = mstrSQL_Where & "" &
                                    "  AND  B.BUMON  " & .mstrWhereInBumon
            Else
                If .gPara基本(6).blnWhereFlag = True Then
                    With .gPara基本(6)
                        If .lngFrom = .lngTo Then
                            mstrSQL_Where = mstrSQL_Where & "" &
                                                    "  AND  B.BUMON = " & .lngFrom
                        Else
                            If .lngFrom = 0 And .lngTo >= 9999 Then
                            Else
                                'ｺｰﾄﾞの範囲
                                mstrSQL_Where = mstrSQL_Where & "" &
                                                    "  AND  B.BUMON BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    End With
                End If
            End If


            '自由選択か
            If .mblnSiireFree = True Then
                .mstrWhereInSiire = " IN ( 0 "
                For intI = 0 To .mintSIIRE_Free_MAX - 1
                    .mstrWhereInSiire = .mstrWhereInSiire & "," & Format(.mudtSIIRE_SET(intI), "######0")
                Next
                .mstrWhereInSiire = .mstrWhereInSiire & " ) "
                mstrSQL_Where = mstrSQL_Where & "" &
                                    "  AND  B.SIIRE " & .mstrWhereInSiire
            Else
                If .gPara基本(7).blnWhereFlag = True Then
                    With .gPara基本(7)
                        If .lngFrom = .lngTo Then
                            mstrSQL_Where = mstrSQL_Where & "" &
                                                    "  AND  B.SIIRE = " & .lngFrom
                        Else
                            If .lngFrom = 0 And .lngTo >= 999999 Then
                            Else
                                'ｺｰﾄﾞの範囲
                                mstrSQL_Where = mstrSQL_Where & "" &
                                                    "  AND  B.SIIRE BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    End With
                End If
            End If
            '自由選択か
            If .mblnMakerFree = True Then
                .mstrWhereInMaker = " IN ( 0 "
                For intI = 0 To .mintMAKER_Free_MAX - 1
                    .mstrWhereInMaker = .mstrWhereInMaker & "," & Format(.mudtMAKER_SET(intI), "########0")
                Next
                .mstrWhereInMaker = .mstrWhereInMaker & " ) "
                mstrSQL_Where = mstrSQL_Where & "" &
                                    "  AND  B.MAKER " & .mstrWhereInMaker
            Else
                If .gPara基本(8).blnWhereFlag = True Then
                    With .gPara基本(8)
                        If .lngFrom = .lngTo Then
                            mstrSQL_Where = mstrSQL_Where & "" &
                                                    "  AND  B.MAKER = " & .lngFrom
                        Else
                            If .lngFrom = 0 And .lngTo >= 999999999 Then
                            Else
                                'ｺｰﾄﾞの範囲
                                mstrSQL_Where = mstrSQL_Where & "" &
                                                    "  AND  B.MAKER BETWEEN " & .lngFrom & " AND " & .lngTo
                            End If
                        End If
                    End With
                End If
            End If
            ' The item filter from slot 10 tests B.CD with the same equality, full-range and
            ' BETWEEN rules.
            If .gPara基本(10).blnWhereFlag = True Then
                With .gPara基本(10)
                    If .lngFrom = .lngTo Then
                        mstrSQL_Where = mstrSQL_Where & "" &
                                                "  AND  B.CD   = " & .lngFrom
                    Else
                        If .lngFrom = 0 And .lngTo >= 9999999999999 Then
                        Else
                            'ｺｰﾄﾞの範囲
                            mstrSQL_Where = mstrSQL_Where & "" &
                                                "  AND  B.CD   BETWEEN " & .lngFrom & " AND " & .lngTo
                        End If
                    End If
                End With
            End If

        End With
    End Sub
    '************************************************************************************************
    '*　機能：　店舗範囲指定の場合の集計項目設定
    '*　引数:　
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub sub店舗_範囲_To_集計()
        ' Copies the codes ticked in the dialog's store picker into gFrm集計明細.mudtTENPO_SET,
        ' compacting them, and turns on the store free-list mode that SubSETMF_Where_Set reads.
        Dim TO_Pos As Integer
        Dim intI As Integer
        Dim intJ As Integer

        TO_Pos = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

        With gFrm集計明細
            '集計項目にNAMEが決定されたのでＷｈｅｒｅだけセット
            intJ = -1

            .gPara基本(3).blnWhereFlag = True


            ' ReDim to -1 gives an empty array, and each ticked entry grows it by one with
            ' Preserve. Picker rows 1 and 3 with codes 20 and 40 give {20, 40} and a count of 2;
            ' with nothing ticked the count stays 0.
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True

            For intI = 0 To TO_Pos - 1
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True Then
                    intJ = intJ + 1

                    .mintTENPO_Free_MAX = intJ + 1
                    ReDim Preserve .mudtTENPO_SET(intJ)

                    .mudtTENPO_SET(intJ) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(intI).intCd
                End If
            Next
        End With
    End Sub
    '************************************************************************************************
    '*　機能：　部門範囲指定の場合の集計項目設定
    '*　引数:　
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub sub部門_範囲_To_集計()
        ' The same compaction for departments into mudtBUMON_SET, switching on the department free
        ' list.
        Dim TO_Pos As Integer
        Dim intI As Integer
        Dim intJ As Integer

        TO_Pos = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        With gFrm集計明細
            '集計項目にNAMEが決定されたのでＷｈｅｒｅだけセット
            .gPara基本(6).blnWhereFlag = True
            intJ = -1

            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True

            For intI = 0 To TO_Pos - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).blnBSEL = True Then
                    intJ = intJ + 1

                    .mintBUMON_Free_MAX = intJ + 1
                    ReDim Preserve .mudtBUMON_SET(intJ)

                    .mudtBUMON_SET(intJ) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intI).intCd
                End If
            Next
        End With
    End Sub
    '************************************************************************************************
    '*　機能：　仕入先範囲指定の場合の集計項目設定
    '*　引数:　
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub sub仕入先_範囲_To_集計()
        ' The same compaction for suppliers into mudtSIIRE_SET, switching on the supplier free
        ' list.
        Dim TO_Pos As Integer
        Dim intI As Integer
        Dim intJ As Integer

        TO_Pos = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max

        With gFrm集計明細
            '集計項目にNAMEが決定されたのでＷｈｅｒｅだけセット
            .gPara基本(7).blnWhereFlag = True
            intJ = -1

            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True

            For intI = 0 To TO_Pos - 1
                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).blnSEL = True Then
                    intJ = intJ + 1

                    .mintSIIRE_Free_MAX = intJ + 1
                    ReDim Preserve .mudtSIIRE_SET(intJ)

                    .mudtSIIRE_SET(intJ) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intI).intCd
                End If
            Next
        End With
    End Sub
    '************************************************************************************************
    '*　機能：　メーカー範囲指定の場合の集計項目設定
    '*　引数:　
    '*　戻値:　なし
    '*
    '*  備考:
    '************************************************************************************************
    Private Sub subメーカー_範囲_To_集計()
        ' The same compaction for makers into mudtMAKER_SET, switching on the maker free list.
        Dim TO_Pos As Integer
        Dim intI As Integer
        Dim intJ As Integer

        TO_Pos = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max

        With gFrm集計明細
            '集計項目にNAMEが決定されたのでＷｈｅｒｅだけセット
            .gPara基本(8).blnWhereFlag = True
            intJ = -1
            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True

            For intI = 0 To TO_Pos - 1
                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).blnSEL = True Then
                    intJ = intJ + 1

                    .mintMAKER_Free_MAX = intJ + 1
                    ReDim Preserve .mudtMAKER_SET(intJ)

                    .mudtMAKER_SET(intJ) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intI).intCd
                End If
            Next
        End With

    End Sub
    '************************************************************************************************
    '*
    '*　機能：　ＰＤＦファイル出力
    '*　 日付：　
    '*　 戻値：　0  :ファイル出力成功（印刷処理へ）
    '          ：１以上    エラー（エラーメッセージを表示して処理中断）
    '*  備考:
    '************************************************************************************************
    Private Function subPDFFile_Out() As Integer
        ' Reuses gobjCommDB's CSV file dialog settings for a PDF target and returns its status.
        ' Status 0 means a file was chosen (message 29), 1 means cancelled (message 22), 2 means
        ' duplicate (message 23), and anything else means an error (message 20). The caller shows
        ' the report form only for 0.
        Dim intRetC As Integer

        '出力ファイル名取得
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        ' The PDF folder is always the configured one; there is no last-folder option here, and
        ' the chosen folder is not saved.
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH 'ファイル出力フォルダー
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        gobjCommDB.pfcCSV_Write_Main()

        intRetC = gobjCommDB.mintCSV_Write_Status

        If intRetC = 0 Then 'OKのとき

            With gobjCommDB
                If .FncGET_MSG(29, 29) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        ElseIf intRetC = 1 Then   ' 1:キャンセル
            With gobjCommDB
                If .FncGET_MSG(22, 22) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ElseIf intRetC = 2 Then   ' 2:ファイル重複 
            With gobjCommDB
                If .FncGET_MSG(23, 23) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End If

        Return intRetC
    End Function

    '************************************************************************************************
    '*　機能：　データ取得実行
    '*　 日付：　
    '*　 戻値：　True:データあり False:データなし・中止
    '*  備考:
    '************************************************************************************************
    Private Function Fncデータ取得実行() As Boolean
        ' Clears both tables, builds the filters and WHERE text, and reads the set master into
        ' gdtbMain. Only when stock is requested does it build the stock work table, run the stock
        ' routine, run the aggregation in gFrm集計明細, merge quantities and sort. It returns False on
        ' a failure, a cancel, or when no rows remain.
        Dim blnRet As Boolean
        Dim strTEMP As String

        Dim strSortBy As String = " TENPO , BUMON , SYOHN , SGYO  "
        Dim dtb As DataTable
        Dim dtv As DataView
        Dim row As DataRowView


        blnRet = True
        strTEMP = ""

        Dim cntMaxProc As Integer

        Dim lngTanaDate As Long                 '検索日付

        Dim udt在庫計算SUB As clsTANAKAN_SUB.mclsTANAKAN_SUB

        '繰越セット処理件数 処理部分の合計
        cntMaxProc = 2 +        'ｾｯﾄﾏｽﾀー読込み、
                       1 +        'Where作成
                       1 +        '棚卸データ
                       1 +        '棚卸在庫補正数データ
                       0 +        '棚卸金額補正データ
                       1 +        '在庫数操作
                       1 +        'データ作成
                       1          'ソート 

        ' The step counts add up to 8, so the bar runs 0 to 7 and is set to 8 only when data is
        ' found.
        gFrmプリント範囲.CntFP.mcntFPstrMsg = "集計開始ー＿／"
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = cntMaxProc - 1
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
        gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

        gFrmプリント範囲.Refresh()

        mdecRec_Cnt = 0
        ' Both tables are emptied so rows from an earlier run do not mix with this one.
        gdtbMain.Clear()
        gdtbSyohn_H.Clear()

        strTEMP = ""
        If blnRet = True Then
            gFrmプリント範囲.CntFP.mcntFPstrMsg = "セットマスター集計Where作成＿／"
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 1
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            '集計明細共通項目作成 
            gFrm集計明細.subPara_new()         '前回の出力の条件を残さない
            ' subPara_new on the line above clears earlier filters. The dialog entries then become
            ' gPara基本 filters, and SubSETMF_Where_Set turns those into the WHERE text in strTEMP.
            Call sub集計明細_共通項目作成()

            'Where作成
            Call SubSETMF_Where_Set(strTEMP)
        End If

        If blnRet = True Then
            gFrmプリント範囲.CntFP.mcntFPstrMsg = "セットマスター get＿／"
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 3
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            'セットマスター読込み 
            With gobjSETMF

                .mintKaisya = gintIni会社

                ' Fills gdtbMain for the current company using the WHERE text; a False result
                ' stops every later step.
                blnRet = .Fncセットマスター_取得(gdtbMain, strTEMP)

            End With
        End If

        ' With zero rows every stock step is skipped, and the check further down shows the no-data
        ' message. Without stock, no sort runs either, so gdtbMain keeps the row order the set
        ' master read produced.
        mdecRec_Cnt = gdtbMain.Rows.Count

        If mdecRec_Cnt > 0 Then
            '在庫
            '在庫取得を行う場合は　在庫集計
            If gbln在庫取得 = True Then
                If blnRet = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = "在庫取得準備＿／"
                    gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 3
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

                    ' The work table of store and child item pairs must exist before the stock
                    ' routine receives it.
                    Call subdtbMain_Syori_To_Syohn_H()

                End If

                If blnRet = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = "在庫取得中　店単位　しばらくお待ち下さい＿／"
                    gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 4
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

                    ' A fresh stock routine object receives the company, store, terminal and work
                    ' table, and a False result ends the pipeline.
                    udt在庫計算SUB = New clsTANAKAN_SUB.mclsTANAKAN_SUB

                    With udt在庫計算SUB
                        .mintKAISYA = gintIni会社
                        .mintTENPO = gintIni店舗
                        .mintTNMTNO = gintIni端末

                        If .fncTANAKAN_MT1251_SET(gdtbSyohn_H) = True Then

                        Else
                            blnRet = False
                        End If

                    End With

                    udt在庫計算SUB = Nothing
                End If

                If blnRet = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = "集計準備＿／"
                    gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 5
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

                    With gFrm集計明細
                        ' Clears the parameter slots again, so the aggregation run starts from its
                        ' own settings rather than from the filters built for the set master read.
                        .subPara_new()

                        .gintDataTableNo = 1
                        .gintBaraType = 1
                        .gblnFrmDisp = True

                        .gintTanaDate = 0

                        .gblnTanaJanFlag = True
                        ' The date text loses its slashes before conversion, so "1234/56/78"
                        ' becomes 12345678. It is stored as both ends of slot 1 with that slot's
                        ' where flag off, and blank text would make CLng throw.
                        lngTanaDate = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
                        .gPara基本(1).blnWhereFlag = False
                        .gPara基本(1).lngFrom = lngTanaDate
                        .gPara基本(1).lngTo = lngTanaDate

                        .gPara基本(3).intGroup = 0
                        .gPara基本(10).intGroup = 1

                        .gPara取得(41).blnGetFlag = True

                        .gPara取得(1).blnGetFlag = True
                        .gPara取得(1).intTotal41 = 1

                        .gPara取得(7).blnGetFlag = True
                        .gPara取得(7).intTotal41 = 1
                        .gPara取得(8).blnGetFlag = True
                        .gPara取得(8).intTotal41 = 1
                        .gPara取得(9).blnGetFlag = True
                        .gPara取得(9).intTotal41 = 1
                        .gPara取得(10).blnGetFlag = True
                        .gPara取得(10).intTotal41 = 1

                        .gPara取得(11).blnGetFlag = True
                        .gPara取得(11).intTotal41 = -1          '11:在庫

                        .gPara明細(1).blnGetFlag = True

                        ' Filters are set again after subPara_new. With gblnTanaJanFlag on, the
                        ' aggregation takes its stores and child items from the work list instead.
                        Call sub集計明細_共通項目作成()

                        ' The aggregation runs while its form is shown modally, and its gblnCancel
                        ' flag decides whether the pipeline goes on.
                        .ShowDialog()

                        If .gblnCancel = False Then
                        Else
                            blnRet = False
                        End If

                    End With
                End If

                If blnRet = True Then

                    ' Adds the aggregated quantities into ZAIKO of the matching work rows, so the
                    ' CSV writer can read them.
                    Call subdtbData_To_dtbMain_Syori(0)

                    gFrmプリント範囲.CntFP.mcntFPstrMsg = "ソート実行中＿／"
                    gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 6
                    gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

                    'データＶＩＥＷ作成
                    dtv = gdtbMain.DefaultView

                    'データテーブル複製による作成
                    dtb = gdtbMain.Clone

                    'データビューのソート
                    dtv.Sort = strSortBy

                    'ソート順に行を取込み
                    For Each row In dtv
                        ' Rows are copied into the schema-only clone in the view's sort order of
                        ' store, department, parent item and line; ImportRow keeps each row's
                        ' values and row state.
                        dtb.ImportRow(row.Row)

                    Next

                    ' The old table is emptied and the global is pointed at the sorted copy, so
                    ' any code still holding the old table object sees it empty.
                    gdtbMain.Clear()
                    gdtbMain = dtb

                End If
            End If
        End If

        If blnRet = True Then
            ' A final count of zero shows the no-data message and returns False, so no report or
            ' file is produced.
            mdecRec_Cnt = gdtbMain.Rows.Count
            If mdecRec_Cnt = 0 Then
                SubNo_Data()
                blnRet = False
            Else
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = cntMaxProc
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            End If
        End If

        ' The message line is cleared whether the fetch succeeded or not.
        With gFrmプリント範囲
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
            .CntFP.Refresh()
        End With

        Return blnRet
    End Function

    ''' <summary>
    ''' Shows message 15, moves focus to the store from box when it is enabled or else to the date
    ''' from box, and resets the progress bar. All three happen only when message 15 is found.
    ''' </summary>
    Private Sub SubNo_Data()
        With gobjCommDB
            If .FncGET_MSG(15, 15) = True Then
                MsgBox(.mstrMsg_1)

                If gFrmプリント範囲.txt店舗From.Enabled = True Then
                    gFrmプリント範囲.txt店舗From.Focus()
                Else
                    gFrmプリント範囲.txt日付From.Focus()
                End If

                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            End If
        End With
    End Sub

End Class
