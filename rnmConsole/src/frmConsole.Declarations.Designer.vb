<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConsole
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

    Friend WithEvents Menus As System.Windows.Forms.MenuStrip
    Friend WithEvents ファイルFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents P1 As System.Windows.Forms.Panel
    Friend WithEvents ユーティリティHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnReRead As System.Windows.Forms.Button
    Friend WithEvents BtnMDwn As System.Windows.Forms.Button
    Friend WithEvents btnMUp As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lbToM As System.Windows.Forms.Label
    Friend WithEvents btnYDwn As System.Windows.Forms.Button
    Friend WithEvents btnYUp As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lbToY As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lbFromM As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbFromY As System.Windows.Forms.Label
    Friend WithEvents CB1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Tab As System.Windows.Forms.TabControl
    Friend WithEvents TP1 As System.Windows.Forms.TabPage
    Friend WithEvents TP2 As System.Windows.Forms.TabPage
    Friend WithEvents TP3 As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents lbIchiran As System.Windows.Forms.ListBox
    Friend WithEvents ヘルプHToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemBusyo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemMember As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuItemDeleteCondition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents プレビューZToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 印刷PToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DriveSensorManagementのヘルプToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents バージョン情報AToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents プリンタの設定RToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CSV出力VToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents 終了XToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuItemWNo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lbUIchiran As System.Windows.Forms.ListBox
    Friend WithEvents lbMIchiran As System.Windows.Forms.ListBox
    Friend WithEvents PIchiran As System.Windows.Forms.Panel
    Friend WithEvents chkIMS As System.Windows.Forms.CheckBox
    Friend WithEvents chkIUS As System.Windows.Forms.CheckBox
    Friend WithEvents PUIchiran As System.Windows.Forms.Panel
    Friend WithEvents chkUIUS As System.Windows.Forms.CheckBox
    Friend WithEvents chkUIMS As System.Windows.Forms.CheckBox
    Friend WithEvents PMIchiran As System.Windows.Forms.Panel
    Friend WithEvents chkMIUS As System.Windows.Forms.CheckBox
    Friend WithEvents chkMIMS As System.Windows.Forms.CheckBox
    Friend WithEvents lblUserAssign As System.Windows.Forms.Label
    Friend WithEvents ButtonUserAssign As System.Windows.Forms.Button
    Friend WithEvents lblMachineAssign As System.Windows.Forms.Label
    Friend WithEvents ButtonMachineAssign As System.Windows.Forms.Button
End Class
