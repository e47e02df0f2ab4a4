'************************************************************************************************
'*　MT1251　セットマスター一覧表　共通モジュール
'*　機能：　プログラム全体で使う変数・構造体・オブジェクトと名称取得
'************************************************************************************************
Public Module ModM1251_Main

    '------------------------------------------------------------------------------------------
    'プログラム情報
    '------------------------------------------------------------------------------------------
    Public gstrPGMID As String = "MT1251"
    ''' <summary>
    ''' Program ID, version and title strings kept for the whole program.
    ''' </summary>
    Public gstrVER As String = "Ver 1.0.0"
    Public gstrName As String
    Public gHeaderTitle As String
    Public gstrAPL_PATH As String
    Public gstrPrinterNm As String

    '------------------------------------------------------------------------------------------
    '共通初期設定の写し
    '------------------------------------------------------------------------------------------
    Public gintIni会社 As Integer
    ''' <summary>
    ''' fncFrom_Where uses this store and gintIni端末 to pick the terminal's rows in TANAKAN_WK when
    ''' gblnTanaJanFlag is True.
    ''' </summary>
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    ''' <summary>
    ''' pfcDBOpen reads the connection string from clsCommDB.Xml初期設定 directly, not from this copy.
    ''' </summary>
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    ''' <summary>
    ''' Boolean here, while the matching XML field Xml実行チェック is a String.
    ''' </summary>
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIni下代表示 As Integer
    Public gintIniTotalPage As Integer

    '------------------------------------------------------------------------------------------
    '処理情報
    '------------------------------------------------------------------------------------------
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer
    Public gint処理タイプ As Integer
    Public gintPrintType As Integer             '1:表示 2:即印字 3:ＰＤＦ
    Public gintSyohnTenpoLock As Integer
    Public gbln在庫取得 As Boolean
    Public gintRbn1_Type As Integer             '選択されたラジオ(1～8)
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer

    'ファンクションキーの色
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Wheat
    Public gcolFＣＳＶ As Color = Color.Black

    '------------------------------------------------------------------------------------------
    '構造体
    '------------------------------------------------------------------------------------------
    ''' <summary>画面定義の入力項目（0:タイトル 1～23:各項目）</summary>
    Public Structure udt項目Data
        Dim mstrName As String
        Dim mintFlag As Integer             '0:非表示 1:表示 10,11:自由選択
        Dim mintKey As Integer
        Dim mintPosX As Integer
        Dim mintPosY As Integer
        Dim mintIndex As Integer
        Dim mintTabStop As Integer
        Dim mintHome As Integer
        Dim mintOrder As Integer
        Dim mintNoteFlag As Integer         '2:日付
        Dim mstrNoteContents As String
        Dim mintToTxtFlag As Integer        '1:To入力あり
        Dim mstrInitFrom As String
        Dim mstrInitTo As String
        Dim mlngInitFrom As Long
        Dim mlngInitTo As Long
        Dim mintNnsMaxByte As Integer
        Dim mintCopyFlag As Integer
        Dim mstrMemo1 As String             'ガイダンス
        Dim mstrMemo2 As String
    End Structure

    ''' <summary>チェックボックス・ラジオボックスのグループ定義</summary>
    Public Structure udtチェック項目Data
        Dim mintFlag As Integer
        Dim mstrGbxNm As String
        Dim mintLocationX As Integer
        Dim mintLocationY As Integer
        Dim mintSizeWidth As Integer
        Dim mintSizeHeight As Integer
        Dim mblnchkNm1Flag As Boolean
        Dim mintchkNm1_X As Integer
        Dim mintchkNm1_Y As Integer
        Dim mstrchkNm1 As String
        Dim mblnchkNm2Flag As Boolean
        Dim mintchkNm2_X As Integer
        Dim mintchkNm2_Y As Integer
        Dim mstrchkNm2 As String
        Dim mblnchkNm3Flag As Boolean
        Dim mintchkNm3_X As Integer
        Dim mintchkNm3_Y As Integer
        Dim mstrchkNm3 As String
        Dim mblnchkNm4Flag As Boolean
        Dim mintchkNm4_X As Integer
        Dim mintchkNm4_Y As Integer
        Dim mstrchkNm4 As String
        Dim mblnchkNm5Flag As Boolean
        Dim mintchkNm5_X As Integer
        Dim mintchkNm5_Y As Integer
        Dim mstrchkNm5 As String
        Dim mblnchkNm6Flag As Boolean
        Dim mintchkNm6_X As Integer
        Dim mintchkNm6_Y As Integer
        Dim mstrchkNm6 As String
        Dim mblnchkNm7Flag As Boolean
        Dim mintchkNm7_X As Integer
        Dim mintchkNm7_Y As Integer
        Dim mstrchkNm7 As String
        Dim mblnchkNm8Flag As Boolean
        Dim mintchkNm8_X As Integer
        Dim mintchkNm8_Y As Integer
        Dim mstrchkNm8 As String
    End Structure

    ''' <summary>帳票・ＣＳＶの見出し</summary>
    Public Structure udt帳票ヘッダー項目Data
        Dim mstrHeaderNm1 As String
        Dim mstrHeaderNm2 As String
        Dim mstrHeaderNm3 As String
        Dim mstrHeaderNm4 As String
        Dim mstrHeaderNm5 As String
        Dim mstrHeaderNm6 As String
        Dim mstrHeaderNm7 As String
        Dim mstrHeaderNm8 As String
        Dim mstrHeaderNm9 As String
        Dim mstrHeaderNm10 As String
        Dim mstrHeaderNm11 As String
        Dim mstrHeaderNm12 As String
        Dim mstrHeaderNm13 As String
        Dim mstrHeaderNm14 As String
        Dim mstrHeaderNm15 As String
        Dim mstrHeaderNm16 As String
        Dim mstrHeaderNm17 As String
        Dim mstrHeaderNm18 As String
        Dim mstrHeaderNm19 As String
        Dim mstrHeaderNm20 As String
        Dim mstrHeaderNm21 As String
        Dim mstrHeaderNm22 As String
        Dim mstrHeaderNm23 As String
        Dim mstrHeaderNm24 As String
        Dim mstrHeaderNm25 As String
        Dim mstrHeaderNm26 As String
        Dim mstrHeaderNm27 As String
        Dim mstrHeaderNm28 As String
        Dim mstrHeaderNm29 As String
        Dim mstrHeaderNm30 As String
    End Structure

    ''' <summary>コマンドライン（カンマ区切り）</summary>
    Public Structure udtCommandData
        Dim mstrConnand As String
    End Structure

    ''' <summary>集計行のキー</summary>
    Public Structure udtItemData
        Dim intTenpo As Integer
        Dim lngJan As Long
    End Structure

    ''' <summary>
    ''' Upper bounds are inclusive: 24, 3, 4, 5 and 6 elements.
    ''' </summary>
    Public gudt項目Data(23) As udt項目Data
    Public gudtチェックボックス項目Data(2) As udtチェック項目Data
    Public gudtラジオボックス項目Data(3) As udtチェック項目Data
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data
    Public gudtCommandData(5) As udtCommandData
    Public gItemData As udtItemData

    '------------------------------------------------------------------------------------------
    'データ
    '------------------------------------------------------------------------------------------
    Public mcnnMate As New Npgsql.NpgsqlConnection
    ''' <summary>
    ''' Shared tables, created empty at module start.
    ''' </summary>
    Public gdtbMain As New DataTable
    Public gdtbSyohn_H As New DataTable

    '------------------------------------------------------------------------------------------
    'オブジェクト
    '------------------------------------------------------------------------------------------
    Public gobjCommDB As New clsCommDB
    ''' <summary>
    ''' The clsMaster instances differ only in the table name, which each puts into its SQL text.
    ''' </summary>
    Public gobjTenpo As New clsMaster("TENPO")
    Public gobjBunri As New clsMaster("BUNRI")
    Public gobjBumon As New clsMaster("BUMON")
    Public gobjTanto As New clsMaster("TANTO")
    Public gobjSystm As New clsSystm
    Public gobjSiire As New clsMaster("SIIRE")
    Public gobjMaker As New clsMaster("MAKER")
    Public gobjSyohn As New clsSyohn
    ''' <summary>
    ''' A second, separate clsSyohn instance with its own state.
    ''' </summary>
    Public gobjSyohn_h As New clsSyohn
    Public gobjSETMF As New clsSETMF
    Public gobjSNAME As New clsSNAME
    Public gobj日付管理 As New cls日付管理
    Public gFrmMs_Get As New FrmMs_Get
    ''' <summary>
    ''' Created once when the module initialises, so its output columns exist from then on. Its
    ''' fields persist between runs until subPara_new clears them.
    ''' </summary>
    Public gFrm集計明細 As New Frm集計明細
    Public gFrmプリント範囲 As New Frmプリント範囲
    ''' <summary>
    ''' Module fields initialise in declaration order, so gFrmプリント範囲 already exists here. Declaring
    ''' this line above it would throw NullReferenceException.
    ''' </summary>
    Public gcntFP As CntFunctionPanel = gFrmプリント範囲.CntFP

    '************************************************************************************************
    '*　機能：　店舗名称取得
    '*　引数:　intCd 店舗コード
    '*　戻値:　名称（なければ空文字）
    '************************************************************************************************
    Public Function fncTenpo_Nm_Get(ByVal intCd As Integer) As String
        ' The Integer code widens to Long. No master row returns "".
        Return gobjTenpo.fnc名称_get(intCd)
    End Function

    '************************************************************************************************
    '*　機能：　部門名称取得
    '************************************************************************************************
    Public Function fncBumon_Nm_Get(ByVal intCd As Integer) As String
        ' Same lookup against the BUMON instance.
        Return gobjBumon.fnc名称_get(intCd)
    End Function

    '************************************************************************************************
    '*　機能：　仕入先名称取得
    '************************************************************************************************
    Public Function fncSiire_Nm_Get(ByVal intCd As Integer) As String
        ' Same lookup against the SIIRE instance.
        Return gobjSiire.fnc名称_get(intCd)
    End Function

    '************************************************************************************************
    '*　機能：　メーカー名称取得
    '************************************************************************************************
    Public Function fncMaker_Nm_Get(ByVal intCd As Integer) As String
        ' Same lookup against the MAKER instance.
        Return gobjMaker.fnc名称_get(intCd)
    End Function

End Module
