'************************************************************************************************
'*　設定
'*　機能：　即印字のプリンターをインストール済みのプリンターから選び、共通初期設定に入れる
'*　　　　　（終了時に共通初期設定ファイルへ書き戻す）
'************************************************************************************************
Public Class FrmMT1251_設定

    Private Sub FrmMT1251_設定_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Lists the installed printer names. If the saved name is not among them, no entry matches
        ' it.
        For Each strPrinter As String In System.Drawing.Printing.PrinterSettings.InstalledPrinters
            cboプリンター.Items.Add(strPrinter)
        Next
        cboプリンター.SelectedItem = gstrIniプリンター
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' With nothing selected, nothing is stored and the printer already in the settings stays.
        If cboプリンター.SelectedIndex >= 0 Then
            gstrIniプリンター = CStr(cboプリンター.SelectedItem)
            gobjCommDB.Xml初期設定.Xmlプリンター = gstrIniプリンター
        End If
    End Sub

End Class
