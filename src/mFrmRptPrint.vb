'************************************************************************************************
'*　帳票出力
'*　機能：　gintPrintType 1:プレビュー表示 2:プリンターへ即印字 3:ＰＤＦ書出し
'*　　　　　帳票はデータ取得の後、このフォームのロードで作る（明細の行数を作成時に読むため）
'************************************************************************************************
Public Class mFrmRptPrint

    Private mrptOut As RptMT1251_Out

    Private Sub mFrmRptPrint_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        mrptOut = New RptMT1251_Out
        ' Runs the report at once, so the pages exist before they are previewed, printed or
        ' exported.
        mrptOut.Run()
        Select Case gintPrintType
            Case 1
                ' Removes full-width and ASCII spaces from the title before adding the preview
                ' suffix.
                Me.Text = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "　プレビュー"
                Viewer1.Document = mrptOut.Document
            Case 2
                '印字先：画面定義のプリンター、なければ設定のプリンター、なければ通常使うプリンター
                If mrptOut.Document.Print(If(Trim(gstrPrinterNm) <> "", gstrPrinterNm, gstrIniプリンター)) = False Then
                    MsgBox("印刷できませんでした。プリンターを確認してください。", MsgBoxStyle.Exclamation)
                End If
            Case 3
                Dim objPdf As New DataDynamics.ActiveReports.PdfExport
                ' Writes the PDF to the path held in mstrCSV_Write_File_Name.
                objPdf.Export(mrptOut.Document, gobjCommDB.mstrCSV_Write_File_Name)
        End Select
    End Sub

    Private Sub mFrmRptPrint_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Only preview keeps the form open; printing, PDF and any other value close it as soon as
        ' it is shown, after Load has already produced the output.
        If gintPrintType <> 1 Then
            Me.Close()
        End If
    End Sub

    Private Sub mFrmRptPrint_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        ' Esc or F1 closes the preview.
        If e.KeyCode = Keys.Escape Or e.KeyCode = Keys.F1 Then
            Me.Close()
        End If
    End Sub

End Class
