'************************************************************************************************
'*　テスト用の駆動部
'*　プログラムをこのプロセスで「mono MT1251.exe」と同じように起動し（起動引数を MT1251.exe に
'*　差し替えるので、起動フォルダーはテストの出力フォルダー）、WinForms の Timer で手順を進める。
'*　Timer はモーダル画面のループの中でも動くので、メッセージ・保存ダイアログ・帳票画面に答えられる。
'************************************************************************************************
Public Module ProgramDriver

    ''' <summary>
    ''' Under Mono, "__Internal" binds to the running executable itself. This lets Run replace the
    ''' arguments the program later reads as its command line.
    ''' </summary>
    <DllImport("__Internal")>
    Private Function mono_runtime_set_main_args(ByVal argc As Integer, ByVal argv() As String) As Integer
    End Function

    ''' <summary>
    ''' The test output folder; the INI files used here are under it, and Run uses it as the
    ''' program's start folder.
    ''' </summary>
    Public ReadOnly gstrDir As String = AppDomain.CurrentDomain.BaseDirectory
    Public ReadOnly gstrIniFile As String = IO.Path.Combine(gstrDir, "INI", "共通設定.xml")
    Public ReadOnly gstrDefFile As String = IO.Path.Combine(gstrDir, "INI", "MT1251_セット一覧表.xml")
    Public ReadOnly SJIS As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' Read once when the module loads, four folders above the output folder in the source tree.
    ''' Each IniReset therefore starts from the same bytes, whatever an earlier run wrote.
    ''' </summary>
    Private ReadOnly mbytIni As Byte() = IO.File.ReadAllBytes(IO.Path.Combine(gstrDir, "..", "..", "..", "..", "src", "INI", "共通設定.xml"))

    Private mthdUI As Threading.Thread
    Private ReadOnly mqueWork As New Concurrent.BlockingCollection(Of Action)

    ''' <summary>すべての画面操作を一つのスレッドで行う</summary>
    Public Sub OnUI(ByVal act As Action)
        ' The thread is created on the first call only. Every later call feeds the same queue, so
        ' all forms, timers and message loops across all tests live on this single thread.
        If mthdUI Is Nothing Then
            mthdUI = New Threading.Thread(Sub()
                                              For Each actWork As Action In mqueWork.GetConsumingEnumerable()
                                                  actWork()
                                              Next
                                          End Sub)
            ' WinForms needs a single-threaded apartment for the thread that runs its message loop
            ' and common dialogs. As a background thread, it does not keep the process alive once
            ' the tests end.
            mthdUI.SetApartmentState(Threading.ApartmentState.STA)
            mthdUI.IsBackground = True
            mthdUI.Start()
        End If
        ' The exception is captured on the UI thread and rethrown here on the caller's thread, so
        ' an assertion failing inside act fails the calling test.
        Dim exErr As Exception = Nothing
        Using evtDone As New Threading.ManualResetEventSlim
            mqueWork.Add(Sub()
                             Try
                                 act()
                             Catch ex As Exception
                                 exErr = ex
                             Finally
                                 ' Set in Finally so the caller is released even when act throws.
                                 evtDone.Set()
                             End Try
                         End Sub)
            ' Blocks until the queued work has run. Calling OnUI from within queued work would
            ' therefore wait on its own thread forever.
            evtDone.Wait()
        End Using
        If exErr IsNot Nothing Then
            Throw New Exception("UI: " & exErr.ToString(), exErr)
        End If
    End Sub

    ''' <summary>共通設定をリポジトリの状態に戻し、項目を書き換える（例: "Xml処理店舗", "2"）</summary>
    Public Sub IniReset(ByVal ParamArray strSet() As String)
        ' strSet holds name and value pairs. Each pair replaces either a filled element or its
        ' self-closing form, and names that are absent leave the text unchanged. For example,
        ' ("Xml担当者", "00002") turns either form into <Xml担当者>00002</Xml担当者>.
        Dim strXml As String = SJIS.GetString(mbytIni)
        For intI As Integer = 0 To strSet.Length - 1 Step 2
            strXml = Text.RegularExpressions.Regex.Replace(strXml, "<" & strSet(intI) & ">[^<]*</" & strSet(intI) & ">|<" & strSet(intI) & " />",
                                                          "<" & strSet(intI) & ">" & strSet(intI + 1) & "</" & strSet(intI) & ">")
        Next
        ' Written back as Shift_JIS, the same encoding IniValue and DefEdit read with.
        IO.File.WriteAllBytes(gstrIniFile, SJIS.GetBytes(strXml))
    End Sub

    ''' <summary>共通設定を戻して一度起動し（画面定義ファイルが書かれる）、その画面定義を fncEdit で書き換える</summary>
    Public Sub DefEdit(ByVal fncEdit As Func(Of String, String))
        ' With the settings reset and no definition file, the run writes a fresh default
        ' definition. The edit then applies to that file, so only the next Run sees the change.
        IniReset()
        IO.File.Delete(gstrDefFile)
        Run("", WaitShown(), Key(Keys.F1))
        IO.File.WriteAllText(gstrDefFile, fncEdit(IO.File.ReadAllText(gstrDefFile, SJIS)), SJIS)
    End Sub

    ''' <summary>共通設定ファイルの項目の値</summary>
    Public Function IniValue(ByVal strField As String) As String
        ' Only the filled form matches; a self-closing or missing element gives "".
        Dim m = Text.RegularExpressions.Regex.Match(IO.File.ReadAllText(gstrIniFile, SJIS), "<" & strField & ">([^<]*)</" & strField & ">")
        Return If(m.Success, m.Groups(1).Value, "")
    End Function

    ''' <summary>データベースの代替に SQL を直接流す（テストのデータ準備・後始末）</summary>
    Public Sub Sql(ByVal strSQL As String)
        ' The settings file is reset before clsCommDB opens its connection. The statement is sent
        ' in one ExecuteNonQuery, so several statements joined with semicolons run together, as
        ' StockTests uses.
        IniReset()
        Dim objDB As New clsCommDB With {.mstrPATH = gstrDir}
        objDB.pfc共通開始(Nothing)
        objDB.pfcDBOpen()
        Using cmd As New Npgsql.NpgsqlCommand(strSQL, objDB.mcnnMate)
            cmd.ExecuteNonQuery()
        End Using
        objDB.mcnnMate.Close()
    End Sub

    ''' <summary>
    ''' プログラムを起動して手順を進める。手順は True を返すと次へ、False なら次の Tick でやり直す。
    ''' 戻値は表示されたメッセージボックスの文言。60 秒で終わらなければ失敗。
    ''' </summary>
    Public Function Run(ByVal strCommand As String, ByVal ParamArray fncStep() As Func(Of Boolean)) As List(Of String)
        ' Filled by the Tick handler on the UI thread, and returned only after OnUI has waited for
        ' the whole run.
        Dim lstMsg As New List(Of String)
        Dim strErr As String = ""
        OnUI(Sub()
                 ' Re-running the ModM1251_Main type initializer resets its shared fields, so each
                 ' Run starts as if in a new process.
                 GetType(ModM1251_Main).TypeInitializer.Invoke(Nothing, Nothing)
                 ' argc is 1 when there is no command, so only the exe path is seen; otherwise it
                 ' is 2, with strCommand such as "3,abc" as the first argument.
                 mono_runtime_set_main_args(If(strCommand = "", 1, 2), {IO.Path.Combine(gstrDir, "MT1251.exe"), strCommand})
                 Dim intNext As Integer = 0
                 Dim datLimit As Date = Now.AddSeconds(60)
                 ' Ticks every 40 ms on this thread. Any modal loop opened by the program keeps
                 ' dispatching the ticks, so steps keep running inside message boxes and dialogs.
                 Dim tmr As New Timer With {.Interval = 40}
                 Dim ctlPost As New Control
                 Dim blnPosted As Boolean
                 ' The hidden control needs a handle before BeginInvoke can post work to this
                 ' thread's message queue.
                 ctlPost.CreateControl()
                 AddHandler tmr.Tick, Sub()
                                          For Each frm As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                              ' Mono's message box keeps its text in the private
                                              ' field msgbox_text. The "seen" tag makes sure each
                                              ' box is recorded once even though it stays open
                                              ' across many ticks.
                                              If frm.GetType().Name = "MessageBoxForm" AndAlso frm.Tag Is Nothing Then
                                                  frm.Tag = "seen"
                                                  lstMsg.Add(CStr(frm.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)))
                                              End If
                                          Next
                                          ' Past the deadline, no further steps run; the error is
                                          ' kept, and every tick closes all open forms newest
                                          ' first until Application.Run returns.
                                          If Now > datLimit Then
                                              '終わるまで毎回すべての画面を閉じる
                                              strErr = "timeout at step " & intNext
                                              For Each frm As Form In Application.OpenForms.Cast(Of Form).Reverse().ToArray()
                                                  frm.Close()
                                              Next
                                              Return
                                          End If
                                          ' At most one step is pending at a time. Once every step
                                          ' has run, ticks only collect message boxes.
                                          If blnPosted OrElse intNext >= fncStep.Length Then
                                              Return
                                          End If
                                          '手順はメッセージとして流す（Mono は Tick の中では同じ Timer を起こさないため）
                                          blnPosted = True
                                          ctlPost.BeginInvoke(New MethodInvoker(Sub()
                                                                                    blnPosted = False
                                                                                    ' intNext moves ahead before the step runs, because
                                                                                    ' a step that opens a modal form returns only after
                                                                                    ' that form closes, and later steps must run inside
                                                                                    ' it. A False result rewinds intNext only if no
                                                                                    ' nested step moved it. For example, OnForm returns
                                                                                    ' False until its form appears and is retried on the
                                                                                    ' next tick.
                                                                                    Dim intI As Integer = intNext
                                                                                    intNext = intI + 1
                                                                                    Dim blnDone As Boolean = True
                                                                                    Try
                                                                                        ' A throwing step counts as done: the run goes on
                                                                                        ' and the error fails the assert after OnUI returns.
                                                                                        blnDone = fncStep(intI)()
                                                                                    Catch ex As Exception
                                                                                        strErr = strErr & "step " & intI & ": " & ex.ToString() & vbLf
                                                                                    End Try
                                                                                    If Not blnDone AndAlso intNext = intI + 1 Then
                                                                                        intNext = intI
                                                                                    End If
                                                                                End Sub))
                                      End Sub
                 tmr.Start()
                 ' Blocks until the main form closes, normally through the final Key(Keys.F1)
                 ' step; all steps run inside this loop via the timer.
                 Application.Run(New mFrmMT1251)
                 tmr.Stop()
                 tmr.Dispose()
                 ctlPost.Dispose()
             End Sub)
        Assert.True(strErr = "", strErr)
        Return lstMsg
    End Function

    '------------------------------------------------------------------------------------------
    '手順
    '------------------------------------------------------------------------------------------
    Public Function Dlg() As Frmプリント範囲
        ' Nothing until the program creates the screen; steps that use it follow WaitShown.
        Return gFrmプリント範囲
    End Function

    ''' <summary>画面が表示されるまで待つ</summary>
    Public Function WaitShown() As Func(Of Boolean)
        ' The screen counts as shown only once CntFP is visible too.
        Return Function() gFrmプリント範囲 IsNot Nothing AndAlso gFrmプリント範囲.Visible AndAlso gFrmプリント範囲.CntFP.Visible
    End Function

    ''' <summary>画面の処理をする</summary>
    Public Function Act(ByVal actDo As Action) As Func(Of Boolean)
        Return Function()
                   actDo()
                   Return True
               End Function
    End Function

    ''' <summary>入力項目に文字を入れる</summary>
    Public Function Input(ByVal fncBox As Func(Of Control), ByVal strText As String) As Func(Of Boolean)
        Return Act(Sub() fncBox().Text = strText)
    End Function

    ''' <summary>画面のキー処理でキーを押す（Keys.Shift を足すと Shift＋キー）</summary>
    Public Function Key(ByVal keyData As Keys) As Func(Of Boolean)
        ' Calls the protected OnKeyDown on the form through reflection, so the form's own key
        ' handling runs whatever control has focus. Adding Keys.Shift puts Shift into KeyData.
        Return Act(Sub() GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(gFrmプリント範囲, {New KeyEventArgs(keyData)}))
    End Function

    ''' <summary>開いている画面（型名）を待って処理する</summary>
    Public Function OnForm(ByVal strType As String, ByVal actDo As Action(Of Form)) As Func(Of Boolean)
        Return Function()
                   ' LastOrDefault takes the most recently opened visible form of that type name.
                   ' Returning False makes Run retry on the next tick until the form appears.
                   Dim frm As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.GetType().Name = strType AndAlso f.Visible)
                   If frm Is Nothing Then
                       Return False
                   End If
                   actDo(frm)
                   Return True
               End Function
    End Function

    ''' <summary>メッセージボックスのボタンを押す</summary>
    Public Function Answer(ByVal strButton As String) As Func(Of Boolean)
        Return OnForm("MessageBoxForm", Sub(frm) Click(frm, strButton))
    End Function

    ''' <summary>保存ダイアログにファイル名を入れて保存する（Nothing は取消）</summary>
    Public Function SaveAs(ByVal strPath As String) As Func(Of Boolean)
        Return OnForm("DialogForm", Sub(frm)
                                        If strPath IsNot Nothing Then
                                            ' The file-name box is the first plain ComboBox with
                                            ' DropDown style among the dialog's direct children;
                                            ' subclasses are excluded by the exact type test.
                                            Dim cboName As Control = frm.Controls.OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                                            cboName.Text = strPath
                                        End If
                                        Click(frm, If(strPath Is Nothing, "Cancel", "Save"))
                                    End Sub)
    End Function

    ''' <summary>文字が strText のボタンを押す</summary>
    Public Sub Click(ByVal ctlParent As Control, ByVal strText As String)
        ' Searches all descendants; First throws when no button has that text, and Run then
        ' records the error for that step.
        Dim ctlButton As Object = All(ctlParent).First(Function(c) TypeOf c Is ButtonBase AndAlso c.Text = strText)
        ctlButton.PerformClick()
    End Sub

    ''' <summary>子孫のコントロールすべて</summary>
    Public Function All(ByVal ctlParent As Control) As IEnumerable(Of Control)
        ' Each child is followed by its own descendants, depth first.
        Return ctlParent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(All(c)))
    End Function

    ''' <summary>ファンクションパネルのメッセージ</summary>
    Public Function FpMsg() As String
        Return gFrmプリント範囲.CntFP.mcntFPstrMsg
    End Function

    ''' <summary>テスト用の一時フォルダー（空）</summary>
    Public Function TempDir() As String
        ' A new GUID folder under the temp path, so each test gets an empty folder of its own.
        Dim strPath As String = IO.Path.Combine(IO.Path.GetTempPath(), "mt1251test", Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(strPath)
        Return strPath
    End Function

    ''' <summary>Shift_JIS のファイルの行</summary>
    Public Function Lines(ByVal strPath As String) As String()
        Return IO.File.ReadAllLines(strPath, SJIS)
    End Function

End Module
