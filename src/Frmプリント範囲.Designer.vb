<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmプリント範囲
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    '入力項目のテキストボックスは画面定義（gudt項目Data）に従って Load で配置します。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CntHP = New MT1251.CntHeaderPanel()
        Me.CntFP = New MT1251.CntFunctionPanel()
        Me.txt店舗From = New NnsTextBox.NnsTextBox()
        Me.txt店舗To = New NnsTextBox.NnsTextBox()
        Me.txt年月From = New NnsTextBox.NnsTextBox()
        Me.txt年月To = New NnsTextBox.NnsTextBox()
        Me.txt日付From = New NnsTextBox.NnsTextBox()
        Me.txt日付To = New NnsTextBox.NnsTextBox()
        Me.txt大分類From = New NnsTextBox.NnsTextBox()
        Me.txt大分類To = New NnsTextBox.NnsTextBox()
        Me.txt分類From = New NnsTextBox.NnsTextBox()
        Me.txt分類To = New NnsTextBox.NnsTextBox()
        Me.txt部門From = New NnsTextBox.NnsTextBox()
        Me.txt部門To = New NnsTextBox.NnsTextBox()
        Me.txt仕入先From = New NnsTextBox.NnsTextBox()
        Me.txt仕入先To = New NnsTextBox.NnsTextBox()
        Me.txtメーカーFrom = New NnsTextBox.NnsTextBox()
        Me.txtメーカーTo = New NnsTextBox.NnsTextBox()
        Me.txt商品From = New NnsTextBox.NnsTextBox()
        Me.txt商品To = New NnsTextBox.NnsTextBox()
        Me.txt得意先From = New NnsTextBox.NnsTextBox()
        Me.txt得意先To = New NnsTextBox.NnsTextBox()
        Me.txt担当者From = New NnsTextBox.NnsTextBox()
        Me.txt担当者To = New NnsTextBox.NnsTextBox()
        Me.txtクラスFrom = New NnsTextBox.NnsTextBox()
        Me.txtクラスTo = New NnsTextBox.NnsTextBox()
        Me.txt委託From = New NnsTextBox.NnsTextBox()
        Me.txt委託To = New NnsTextBox.NnsTextBox()
        Me.txtレポートFrom = New NnsTextBox.NnsTextBox()
        Me.txtレポートTo = New NnsTextBox.NnsTextBox()
        Me.txtレジFrom = New NnsTextBox.NnsTextBox()
        Me.txtレジTo = New NnsTextBox.NnsTextBox()
        Me.txt品番From = New NnsTextBox.NnsTextBox()
        Me.txt品番to = New NnsTextBox.NnsTextBox()
        Me.txtカラーFrom = New NnsTextBox.NnsTextBox()
        Me.txtカラーTo = New NnsTextBox.NnsTextBox()
        Me.txtサイズFrom = New NnsTextBox.NnsTextBox()
        Me.txtサイズTo = New NnsTextBox.NnsTextBox()
        Me.txt季節From = New NnsTextBox.NnsTextBox()
        Me.txt季節To = New NnsTextBox.NnsTextBox()
        Me.txt年月日From = New NnsTextBox.NnsTextBox()
        Me.txt年月日To = New NnsTextBox.NnsTextBox()
        Me.txt年月日２From = New NnsTextBox.NnsTextBox()
        Me.txt年月日２To = New NnsTextBox.NnsTextBox()
        Me.txt年月日３From = New NnsTextBox.NnsTextBox()
        Me.txt年月日３To = New NnsTextBox.NnsTextBox()
        Me.txt年月日４From = New NnsTextBox.NnsTextBox()
        Me.txt年月日４To = New NnsTextBox.NnsTextBox()
        Me.lbl店舗 = New System.Windows.Forms.Label()
        Me.lbl店舗NmFrom = New System.Windows.Forms.Label()
        Me.lbl店舗から = New System.Windows.Forms.Label()
        Me.lbl店舗NmTo = New System.Windows.Forms.Label()
        Me.lbl年月 = New System.Windows.Forms.Label()
        Me.cbo店舗From = New System.Windows.Forms.ComboBox()
        Me.cbo店舗To = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'CntHP
        '
        Me.CntHP.Dock = System.Windows.Forms.DockStyle.Top
        Me.CntHP.Name = "CntHP"
        '
        'CntFP
        '
        Me.CntFP.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CntFP.Name = "CntFP"
        Me.txt店舗From.Name = "txt店舗From"
        Me.txt店舗To.Name = "txt店舗To"
        Me.txt年月From.Name = "txt年月From"
        Me.txt年月To.Name = "txt年月To"
        Me.txt日付From.Name = "txt日付From"
        Me.txt日付To.Name = "txt日付To"
        Me.txt大分類From.Name = "txt大分類From"
        Me.txt大分類To.Name = "txt大分類To"
        Me.txt分類From.Name = "txt分類From"
        Me.txt分類To.Name = "txt分類To"
        Me.txt部門From.Name = "txt部門From"
        Me.txt部門To.Name = "txt部門To"
        Me.txt仕入先From.Name = "txt仕入先From"
        Me.txt仕入先To.Name = "txt仕入先To"
        Me.txtメーカーFrom.Name = "txtメーカーFrom"
        Me.txtメーカーTo.Name = "txtメーカーTo"
        Me.txt商品From.Name = "txt商品From"
        Me.txt商品To.Name = "txt商品To"
        Me.txt得意先From.Name = "txt得意先From"
        Me.txt得意先To.Name = "txt得意先To"
        Me.txt担当者From.Name = "txt担当者From"
        Me.txt担当者To.Name = "txt担当者To"
        Me.txtクラスFrom.Name = "txtクラスFrom"
        Me.txtクラスTo.Name = "txtクラスTo"
        Me.txt委託From.Name = "txt委託From"
        Me.txt委託To.Name = "txt委託To"
        Me.txtレポートFrom.Name = "txtレポートFrom"
        Me.txtレポートTo.Name = "txtレポートTo"
        Me.txtレジFrom.Name = "txtレジFrom"
        Me.txtレジTo.Name = "txtレジTo"
        Me.txt品番From.Name = "txt品番From"
        Me.txt品番to.Name = "txt品番to"
        Me.txtカラーFrom.Name = "txtカラーFrom"
        Me.txtカラーTo.Name = "txtカラーTo"
        Me.txtサイズFrom.Name = "txtサイズFrom"
        Me.txtサイズTo.Name = "txtサイズTo"
        Me.txt季節From.Name = "txt季節From"
        Me.txt季節To.Name = "txt季節To"
        Me.txt年月日From.Name = "txt年月日From"
        Me.txt年月日To.Name = "txt年月日To"
        Me.txt年月日２From.Name = "txt年月日２From"
        Me.txt年月日２To.Name = "txt年月日２To"
        Me.txt年月日３From.Name = "txt年月日３From"
        Me.txt年月日３To.Name = "txt年月日３To"
        Me.txt年月日４From.Name = "txt年月日４From"
        Me.txt年月日４To.Name = "txt年月日４To"
        Me.lbl店舗.Name = "lbl店舗"
        Me.lbl店舗NmFrom.Name = "lbl店舗NmFrom"
        Me.lbl店舗から.Name = "lbl店舗から"
        Me.lbl店舗NmTo.Name = "lbl店舗NmTo"
        Me.lbl年月.Name = "lbl年月"
        Me.cbo店舗From.Name = "cbo店舗From"
        Me.cbo店舗To.Name = "cbo店舗To"
        Me.lbl店舗から.Text = "～"
        Me.cbo店舗From.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo店舗To.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        '
        'Frmプリント範囲
        '
        Me.ClientSize = New System.Drawing.Size(1010, 680)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.txt店舗From)
        Me.Controls.Add(Me.txt店舗To)
        Me.Controls.Add(Me.txt年月From)
        Me.Controls.Add(Me.txt年月To)
        Me.Controls.Add(Me.txt日付From)
        Me.Controls.Add(Me.txt日付To)
        Me.Controls.Add(Me.txt大分類From)
        Me.Controls.Add(Me.txt大分類To)
        Me.Controls.Add(Me.txt分類From)
        Me.Controls.Add(Me.txt分類To)
        Me.Controls.Add(Me.txt部門From)
        Me.Controls.Add(Me.txt部門To)
        Me.Controls.Add(Me.txt仕入先From)
        Me.Controls.Add(Me.txt仕入先To)
        Me.Controls.Add(Me.txtメーカーFrom)
        Me.Controls.Add(Me.txtメーカーTo)
        Me.Controls.Add(Me.txt商品From)
        Me.Controls.Add(Me.txt商品To)
        Me.Controls.Add(Me.txt得意先From)
        Me.Controls.Add(Me.txt得意先To)
        Me.Controls.Add(Me.txt担当者From)
        Me.Controls.Add(Me.txt担当者To)
        Me.Controls.Add(Me.txtクラスFrom)
        Me.Controls.Add(Me.txtクラスTo)
        Me.Controls.Add(Me.txt委託From)
        Me.Controls.Add(Me.txt委託To)
        Me.Controls.Add(Me.txtレポートFrom)
        Me.Controls.Add(Me.txtレポートTo)
        Me.Controls.Add(Me.txtレジFrom)
        Me.Controls.Add(Me.txtレジTo)
        Me.Controls.Add(Me.txt品番From)
        Me.Controls.Add(Me.txt品番to)
        Me.Controls.Add(Me.txtカラーFrom)
        Me.Controls.Add(Me.txtカラーTo)
        Me.Controls.Add(Me.txtサイズFrom)
        Me.Controls.Add(Me.txtサイズTo)
        Me.Controls.Add(Me.txt季節From)
        Me.Controls.Add(Me.txt季節To)
        Me.Controls.Add(Me.txt年月日From)
        Me.Controls.Add(Me.txt年月日To)
        Me.Controls.Add(Me.txt年月日２From)
        Me.Controls.Add(Me.txt年月日２To)
        Me.Controls.Add(Me.txt年月日３From)
        Me.Controls.Add(Me.txt年月日３To)
        Me.Controls.Add(Me.txt年月日４From)
        Me.Controls.Add(Me.txt年月日４To)
        Me.Controls.Add(Me.lbl店舗)
        Me.Controls.Add(Me.lbl店舗NmFrom)
        Me.Controls.Add(Me.lbl店舗から)
        Me.Controls.Add(Me.lbl店舗NmTo)
        Me.Controls.Add(Me.lbl年月)
        Me.Controls.Add(Me.cbo店舗From)
        Me.Controls.Add(Me.cbo店舗To)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frmプリント範囲"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CntHP As MT1251.CntHeaderPanel
    Friend WithEvents CntFP As MT1251.CntFunctionPanel
    Friend txt店舗From As NnsTextBox.NnsTextBox
    Friend txt店舗To As NnsTextBox.NnsTextBox
    Friend txt年月From As NnsTextBox.NnsTextBox
    Friend txt年月To As NnsTextBox.NnsTextBox
    Friend txt日付From As NnsTextBox.NnsTextBox
    Friend txt日付To As NnsTextBox.NnsTextBox
    Friend txt大分類From As NnsTextBox.NnsTextBox
    Friend txt大分類To As NnsTextBox.NnsTextBox
    Friend txt分類From As NnsTextBox.NnsTextBox
    Friend txt分類To As NnsTextBox.NnsTextBox
    Friend txt部門From As NnsTextBox.NnsTextBox
    Friend txt部門To As NnsTextBox.NnsTextBox
    Friend txt仕入先From As NnsTextBox.NnsTextBox
    Friend txt仕入先To As NnsTextBox.NnsTextBox
    Friend txtメーカーFrom As NnsTextBox.NnsTextBox
    Friend txtメーカーTo As NnsTextBox.NnsTextBox
    Friend txt商品From As NnsTextBox.NnsTextBox
    Friend txt商品To As NnsTextBox.NnsTextBox
    Friend txt得意先From As NnsTextBox.NnsTextBox
    Friend txt得意先To As NnsTextBox.NnsTextBox
    Friend txt担当者From As NnsTextBox.NnsTextBox
    Friend txt担当者To As NnsTextBox.NnsTextBox
    Friend txtクラスFrom As NnsTextBox.NnsTextBox
    Friend txtクラスTo As NnsTextBox.NnsTextBox
    Friend txt委託From As NnsTextBox.NnsTextBox
    Friend txt委託To As NnsTextBox.NnsTextBox
    Friend txtレポートFrom As NnsTextBox.NnsTextBox
    Friend txtレポートTo As NnsTextBox.NnsTextBox
    Friend txtレジFrom As NnsTextBox.NnsTextBox
    Friend txtレジTo As NnsTextBox.NnsTextBox
    Friend txt品番From As NnsTextBox.NnsTextBox
    Friend txt品番to As NnsTextBox.NnsTextBox
    Friend txtカラーFrom As NnsTextBox.NnsTextBox
    Friend txtカラーTo As NnsTextBox.NnsTextBox
    Friend txtサイズFrom As NnsTextBox.NnsTextBox
    Friend txtサイズTo As NnsTextBox.NnsTextBox
    Friend txt季節From As NnsTextBox.NnsTextBox
    Friend txt季節To As NnsTextBox.NnsTextBox
    Friend txt年月日From As NnsTextBox.NnsTextBox
    Friend txt年月日To As NnsTextBox.NnsTextBox
    Friend txt年月日２From As NnsTextBox.NnsTextBox
    Friend txt年月日２To As NnsTextBox.NnsTextBox
    Friend txt年月日３From As NnsTextBox.NnsTextBox
    Friend txt年月日３To As NnsTextBox.NnsTextBox
    Friend txt年月日４From As NnsTextBox.NnsTextBox
    Friend txt年月日４To As NnsTextBox.NnsTextBox
    Friend lbl店舗 As System.Windows.Forms.Label
    Friend lbl店舗NmFrom As System.Windows.Forms.Label
    Friend lbl店舗から As System.Windows.Forms.Label
    Friend lbl店舗NmTo As System.Windows.Forms.Label
    Friend lbl年月 As System.Windows.Forms.Label
    Friend WithEvents cbo店舗From As System.Windows.Forms.ComboBox
    Friend WithEvents cbo店舗To As System.Windows.Forms.ComboBox
End Class
