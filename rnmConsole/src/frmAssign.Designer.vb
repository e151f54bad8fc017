<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAssign
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.rbKind1 = New System.Windows.Forms.RadioButton
        Me.rbKind2 = New System.Windows.Forms.RadioButton
        Me.rbKind3 = New System.Windows.Forms.RadioButton
        Me.clbNames = New System.Windows.Forms.CheckedListBox
        Me.cmbSection = New System.Windows.Forms.ComboBox
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'rbKind1
        '
        Me.rbKind1.Checked = True
        Me.rbKind1.Location = New System.Drawing.Point(12, 8)
        Me.rbKind1.Name = "rbKind1"
        Me.rbKind1.Size = New System.Drawing.Size(200, 20)
        Me.rbKind1.TabIndex = 0
        '
        'clbNames
        '
        Me.clbNames.CheckOnClick = True
        Me.clbNames.Location = New System.Drawing.Point(28, 30)
        Me.clbNames.Name = "clbNames"
        Me.clbNames.Size = New System.Drawing.Size(240, 120)
        Me.clbNames.TabIndex = 1
        '
        'rbKind2
        '
        Me.rbKind2.Location = New System.Drawing.Point(12, 158)
        Me.rbKind2.Name = "rbKind2"
        Me.rbKind2.Size = New System.Drawing.Size(200, 20)
        Me.rbKind2.TabIndex = 2
        Me.rbKind2.Text = "部署指定"
        '
        'cmbSection
        '
        Me.cmbSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSection.Location = New System.Drawing.Point(28, 180)
        Me.cmbSection.Name = "cmbSection"
        Me.cmbSection.Size = New System.Drawing.Size(240, 20)
        Me.cmbSection.TabIndex = 3
        '
        'rbKind3
        '
        Me.rbKind3.Location = New System.Drawing.Point(12, 210)
        Me.rbKind3.Name = "rbKind3"
        Me.rbKind3.Size = New System.Drawing.Size(200, 20)
        Me.rbKind3.TabIndex = 4
        Me.rbKind3.Text = "全部署"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(112, 240)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 24)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "設定"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(193, 240)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 24)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "キャンセル"
        '
        'frmAssign
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(284, 276)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbKind1, Me.clbNames, Me.rbKind2, Me.cmbSection, Me.rbKind3, Me.btnOK, Me.btnCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAssign"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rbKind1 As System.Windows.Forms.RadioButton
    Friend WithEvents rbKind2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbKind3 As System.Windows.Forms.RadioButton
    Friend WithEvents clbNames As System.Windows.Forms.CheckedListBox
    Friend WithEvents cmbSection As System.Windows.Forms.ComboBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
