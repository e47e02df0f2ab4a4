<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMT1251_設定
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblプリンター = New System.Windows.Forms.Label()
        Me.cboプリンター = New System.Windows.Forms.ComboBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblプリンター
        '
        Me.lblプリンター.Location = New System.Drawing.Point(16, 20)
        Me.lblプリンター.Name = "lblプリンター"
        Me.lblプリンター.Size = New System.Drawing.Size(110, 20)
        Me.lblプリンター.Text = "即印字プリンター:"
        '
        'cboプリンター
        '
        Me.cboプリンター.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboプリンター.Location = New System.Drawing.Point(130, 16)
        Me.cboプリンター.Name = "cboプリンター"
        Me.cboプリンター.Size = New System.Drawing.Size(260, 24)
        Me.cboプリンター.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(214, 60)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(84, 30)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "設定"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(306, 60)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 30)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "取消"
        '
        'FrmMT1251_設定
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(408, 104)
        Me.Controls.Add(Me.lblプリンター)
        Me.Controls.Add(Me.cboプリンター)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMT1251_設定"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MT1251 設定"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblプリンター As System.Windows.Forms.Label
    Friend WithEvents cboプリンター As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
