'************************************************************************************************
'*　共通ＤＢオブジェクト
'*　機能：　共通初期設定ファイル、データベース接続、システム日付、メッセージ、
'*　　　　　書出しファイル指定ダイアログと１行書込み
'************************************************************************************************
Public Class clsCommDB

    ''' <summary>共通初期設定ファイル（起動フォルダーの INI 以下、Shift_JIS）</summary>
    Private Const mstr初期設定_File As String = "\INI\共通設定.xml"
    Private ReadOnly Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' One serializer for the structure serves both reading and writing. The XML element names
    ''' follow the field names.
    ''' </summary>
    Private ReadOnly serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData初期設定))

    ''' <summary>共通初期設定の項目</summary>
    Public Structure XmlData初期設定
        Dim Xml会社 As String
        Dim Xml店舗 As String
        Dim Xml名称 As String
        Dim Xml端末 As String
        Dim Xml端末名称 As String
        Dim Xml担当者 As String
        Dim Xml複数起動 As String
        Dim Xmlオラクル As String           '接続文字列
        Dim XmlCSV_READ_PATH As String
        Dim XmlCSV_READ_PATHLast As String
        Dim XmlCSV_READ_Last As String
        Dim XmlCSV_WRITE_PATH As String
        Dim XmlCSV_WRITE_PATHLast As String
        Dim XmlCSV_WRITE_Last As String
        Dim XmlEXCEL_PATH As String
        Dim XmlPDF_PATH As String
        Dim XmlLOG_PATH As String
        Dim XmlLOG As String
        Dim Xml端末Level As String
        Dim Xml担当Level As String
        Dim XmlメンテMode As String
        Dim Xml実行チェック As String
        Dim XmlSuperPassWord As String
        Dim XmlPrintNo As String
        Dim Xml検索 As String
        Dim Xml処理店舗 As String
        Dim Xmlプリンター As String
        Dim Xml週開始曜日 As String
        Dim Xml下代表示 As String
        Dim XmlTotalPage As String
    End Structure

    Public mstrPATH As String                       '起動フォルダー
    ''' <summary>
    ''' Filled by pfc共通開始 and written back whole by psb共通終了.
    ''' </summary>
    Public Xml初期設定 As XmlData初期設定
    ''' <summary>
    ''' Set by pfcDBOpen and used by pfcGetSysdate and FncGET_MSG.
    ''' </summary>
    Public mcnnMate As NpgsqlConnection

    Public mintSYSDATE As Integer                   'yyyyMMdd
    Public mintSYSDATE_Time As Integer              'HHmmss
    Public mstrMsg_1 As String
    Public mintPrintSEQ_999 As Integer

    '書出しファイル指定
    Public mstrCSV_Write_Title As String
    Public mstrCSV_Write_Path As String
    Public mstrCSV_Write_Name As String
    Public mstrCSV_Write_Filter As String
    Public mstrCSV_Write_Filter_Chk As String
    Public mstrCSV_Write_File_Name As String
    Public mintCSV_Write_Status As Integer          '0:OK 1:キャンセル 2:既存ファイルを残す 9:エラー

    '************************************************************************************************
    '*　機能：　共通開始（共通初期設定の読込み）
    '*　引数:　objForm 呼出し元
    '*　戻値:　True:正常 False:読めない
    '************************************************************************************************
    Public Function pfc共通開始(ByVal objForm As Object) As Boolean
        ' A missing file, bad XML or an out-of-range XmlPrintNo all give False. Xml初期設定 is
        ' replaced only when Deserialize succeeds.
        Try
            Using srFile As New System.IO.StreamReader(mstrPATH & mstr初期設定_File, Shift_JIS)
                Xml初期設定 = CType(serializer.Deserialize(srFile), XmlData初期設定)
            End Using
            ' Val reads the leading number: "12abc" gives 12 and "" gives 0. A value beyond
            ' Integer range makes CInt throw, which the Catch turns into False.
            mintPrintSEQ_999 = CInt(Val(Xml初期設定.XmlPrintNo))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '************************************************************************************************
    '*　機能：　共通終了（共通初期設定の書戻し）
    '************************************************************************************************
    Public Sub psb共通終了()
        ' False means overwrite: the whole file is rewritten from the current Xml初期設定. There is no
        ' Try, so IO errors reach the caller.
        Using swFile As New System.IO.StreamWriter(mstrPATH & mstr初期設定_File, False, Shift_JIS)
            serializer.Serialize(swFile, Xml初期設定)
        End Using
    End Sub

    '************************************************************************************************
    '*　機能：　データベース接続
    '*　戻値:　True:接続 False:接続できない
    '************************************************************************************************
    Public Function pfcDBOpen() As Boolean
        Try
            ' Each call builds a new connection into the field. A bad string or a failed Open
            ' returns False.
            mcnnMate = New NpgsqlConnection(Xml初期設定.Xmlオラクル)
            mcnnMate.Open()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '************************************************************************************************
    '*　機能：　システム日付・時刻の取得（データベースの時計）
    '************************************************************************************************
    Public Sub pfcGetSysdate()
        ' Uses the database clock, so every terminal sees the same time. The integer cast drops
        ' leading zeros: 09:05:07 becomes '090507', then 90507. A SELECT without FROM always
        ' returns one row.
        Dim dtb As DataTable = fncSelect(mcnnMate, "SELECT CAST(to_char(localtimestamp, 'YYYYMMDD') AS integer) AS D, CAST(to_char(localtimestamp, 'HH24MISS') AS integer) AS T")
        mintSYSDATE = CInt(dtb.Rows(0)("D"))
        mintSYSDATE_Time = CInt(dtb.Rows(0)("T"))
    End Sub

    '************************************************************************************************
    '*　機能：　メッセージ取得
    '*　引数:　intFrom, intTo メッセージ番号の範囲
    '*　戻値:　True:あり（mstrMsg_1 に先頭の文言） False:なし
    '************************************************************************************************
    Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
        ' Only the lowest-numbered message in the range is kept. intFrom greater than intTo finds
        ' none and leaves mstrMsg_1 unchanged.
        Dim dtb As DataTable = fncSelect(mcnnMate, "SELECT MSG FROM MSG WHERE NO BETWEEN @p0 AND @p1 ORDER BY NO", intFrom, intTo)
        If dtb.Rows.Count = 0 Then
            Return False
        End If
        mstrMsg_1 = CStr(dtb.Rows(0)("MSG"))
        Return True
    End Function

    '************************************************************************************************
    '*　機能：　書出しファイル指定（保存ダイアログ）
    '*　戻値:　mintCSV_Write_Status, mstrCSV_Write_File_Name, mstrCSV_Write_Path
    '************************************************************************************************
    Public Sub pfcCSV_Write_Main()
        ' Cleared first, so a cancelled dialog (status 1) leaves an empty name.
        mstrCSV_Write_File_Name = ""
        Try
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.InitialDirectory = mstrCSV_Write_Path
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                ' The dialog's own prompt is off because the name to check is the one after the
                ' extension is appended. The MsgBox below asks about that final name.
                dlg.OverwritePrompt = False
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 1
                    Return
                End If
                mstrCSV_Write_File_Name = dlg.FileName
            End Using
            ' The match ignores case. For example, "list" with ".csv" becomes "list.csv", and
            ' "LIST.CSV" stays as it is.
            If Not mstrCSV_Write_File_Name.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper) Then
                mstrCSV_Write_File_Name = mstrCSV_Write_File_Name & mstrCSV_Write_Filter_Chk
            End If
            ' The chosen folder is remembered for the next dialog. It is set before the overwrite
            ' question, so status 2 updates it too.
            mstrCSV_Write_Path = System.IO.Path.GetDirectoryName(mstrCSV_Write_File_Name)
            If System.IO.File.Exists(mstrCSV_Write_File_Name) Then
                If MsgBox(mstrCSV_Write_File_Name & vbCrLf & "は既にあります。上書きしますか？", MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    mintCSV_Write_Status = 2
                    Return
                End If
            End If
            mintCSV_Write_Status = 0
        Catch ex As Exception
            ' Any exception gives 9, such as an invalid Filter string or Nothing in
            ' mstrCSV_Write_Filter_Chk.
            mintCSV_Write_Status = 9
        End Try
    End Sub

    '************************************************************************************************
    '*　機能：　書出しファイルへ１行書込み（Shift_JIS）
    '*　引数:　strPGMID プログラムID, blnAppend True:追加 False:新規, strData 行
    '*　戻値:　True:正常 False:異常
    '************************************************************************************************
    Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strData As String) As Boolean
        Try
            ' Each call opens and closes the file. Pass False on the first line to create or
            ' truncate it, and True afterwards to append.
            Using swFile As New System.IO.StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                swFile.WriteLine(strData)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '************************************************************************************************
    '*　機能：　ＳＱＬ実行（値は @p0, @p1 … のパラメータで渡す）
    '*　戻値:　結果の DataTable
    '************************************************************************************************
    Public Shared Function fncSelect(ByVal cnn As NpgsqlConnection, ByVal strSQL As String, ByVal ParamArray objPara() As Object) As DataTable
        Dim dtb As New DataTable
        subFill(dtb, cnn, strSQL, objPara)
        Return dtb
    End Function

    ''' <summary>ＳＱＬの結果を dtb に取り込む（列は名前で合わせる）</summary>
    Public Shared Sub subFill(ByVal dtb As DataTable, ByVal cnn As NpgsqlConnection, ByVal strSQL As String, ByVal ParamArray objPara() As Object)
        Using cmd As New NpgsqlCommand(strSQL, cnn)
            ' Arguments map by position: the first becomes @p0, the second @p1, and so on. The
            ' count must match the placeholders in strSQL.
            For intI As Integer = 0 To objPara.Length - 1
                cmd.Parameters.AddWithValue("p" & intI, objPara(intI))
            Next
            Using dad As New NpgsqlDataAdapter(cmd)
                ' Rows are appended to dtb and matched by column name. Any missing columns are
                ' added.
                dad.Fill(dtb)
            End Using
        End Using
    End Sub

End Class
