<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm担当者入力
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
        Me.lbl担当者 = New System.Windows.Forms.Label()
        Me.txt担当者 = New NnsTextBox.NnsTextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lbl担当者
        '
        Me.lbl担当者.Location = New System.Drawing.Point(16, 20)
        Me.lbl担当者.Name = "lbl担当者"
        Me.lbl担当者.Size = New System.Drawing.Size(110, 20)
        Me.lbl担当者.Text = "担当者コード:"
        '
        'txt担当者
        '
        Me.txt担当者.Location = New System.Drawing.Point(130, 16)
        Me.txt担当者.Name = "txt担当者"
        Me.txt担当者.NnsMaxByte = 5
        Me.txt担当者.NnsNumeric = True
        Me.txt担当者.Size = New System.Drawing.Size(70, 24)
        Me.txt担当者.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(64, 56)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(84, 30)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "決定"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(156, 56)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(84, 30)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "取消"
        '
        'Frm担当者入力
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(256, 100)
        Me.Controls.Add(Me.lbl担当者)
        Me.Controls.Add(Me.txt担当者)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm担当者入力"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "担当者"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lbl担当者 As System.Windows.Forms.Label
    Friend WithEvents txt担当者 As NnsTextBox.NnsTextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
