Partial Class frmConsole
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConsole))
        Me.Menus = New System.Windows.Forms.MenuStrip
        Me.ファイルFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.プレビューZToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.印刷PToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.プリンタの設定RToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.CSV出力VToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.終了XToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ユーティリティHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemBusyo = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuItemMember = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuUserRealName = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuUserList = New System.Windows.Forms.ToolStripMenuItem
        Me.マシン登録ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuMachineRealName = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuMachineList = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemDeleteCondition = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuItemWNo = New System.Windows.Forms.ToolStripMenuItem
        Me.ヘルプHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DriveSensorManagementのヘルプToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator
        Me.バージョン情報AToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.P1 = New System.Windows.Forms.Panel
        Me.Button2 = New System.Windows.Forms.Button
        Me.btnReRead = New System.Windows.Forms.Button
        Me.BtnMDwn = New System.Windows.Forms.Button
        Me.btnMUp = New System.Windows.Forms.Button
        Me.Label5 = New System.Windows.Forms.Label
        Me.lbToM = New System.Windows.Forms.Label
        Me.btnYDwn = New System.Windows.Forms.Button
        Me.btnYUp = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.lbToY = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lbFromM = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.lbFromY = New System.Windows.Forms.Label
        Me.CB1 = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Tab = New System.Windows.Forms.TabControl
        Me.TP1 = New System.Windows.Forms.TabPage
        Me.PIchiran = New System.Windows.Forms.Panel
        Me.txtI = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.CMBI = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.chkIUS = New System.Windows.Forms.CheckBox
        Me.chkIMS = New System.Windows.Forms.CheckBox
        Me.lbIchiran = New System.Windows.Forms.ListBox
        Me.TP2 = New System.Windows.Forms.TabPage
        Me.PUIchiran = New System.Windows.Forms.Panel
        Me.txtU = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.CMBU = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.lblUserAssign = New System.Windows.Forms.Label
        Me.ButtonUserAssign = New System.Windows.Forms.Button
        Me.chkUIUS = New System.Windows.Forms.CheckBox
        Me.chkUIMS = New System.Windows.Forms.CheckBox
        Me.lbUIchiran = New System.Windows.Forms.ListBox
        Me.TP3 = New System.Windows.Forms.TabPage
        Me.PMIchiran = New System.Windows.Forms.Panel
        Me.txtM = New System.Windows.Forms.TextBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.CMBM = New System.Windows.Forms.ComboBox
        Me.lblMachineAssign = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.ButtonMachineAssign = New System.Windows.Forms.Button
        Me.chkMIUS = New System.Windows.Forms.CheckBox
        Me.chkMIMS = New System.Windows.Forms.CheckBox
        Me.lbMIchiran = New System.Windows.Forms.ListBox
        Me.TP7 = New System.Windows.Forms.TabPage
        Me.PFile = New System.Windows.Forms.Panel
        Me.txtF = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.CMBF = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtFName = New System.Windows.Forms.TextBox
        Me.chkFUS = New System.Windows.Forms.CheckBox
        Me.chkFMS = New System.Windows.Forms.CheckBox
        Me.lbFile = New System.Windows.Forms.ListBox
        Me.TP8 = New System.Windows.Forms.TabPage
        Me.Pother = New System.Windows.Forms.Panel
        Me.chkOUS = New System.Windows.Forms.CheckBox
        Me.chkOMS = New System.Windows.Forms.CheckBox
        Me.lbOther = New System.Windows.Forms.ListBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.SFD = New System.Windows.Forms.SaveFileDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.OFD = New System.Windows.Forms.OpenFileDialog
        Me.OFDE = New System.Windows.Forms.OpenFileDialog
        Me.chkDetail = New System.Windows.Forms.CheckBox
        Me.Menus.SuspendLayout()
        Me.P1.SuspendLayout()
        Me.Tab.SuspendLayout()
        Me.TP1.SuspendLayout()
        Me.PIchiran.SuspendLayout()
        Me.TP2.SuspendLayout()
        Me.PUIchiran.SuspendLayout()
        Me.TP3.SuspendLayout()
        Me.PMIchiran.SuspendLayout()
        Me.TP7.SuspendLayout()
        Me.PFile.SuspendLayout()
        Me.TP8.SuspendLayout()
        Me.Pother.SuspendLayout()
        Me.SuspendLayout()
        '
        'Menus
        '
        Me.Menus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ファイルFToolStripMenuItem, Me.ユーティリティHToolStripMenuItem, Me.ヘルプHToolStripMenuItem})
        Me.Menus.Location = New System.Drawing.Point(0, 0)
        Me.Menus.Name = "Menus"
        Me.Menus.Size = New System.Drawing.Size(712, 26)
        Me.Menus.TabIndex = 0
        Me.Menus.Text = "MenuStrip1"
        '
        'ファイルFToolStripMenuItem
        '
        Me.ファイルFToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.プレビューZToolStripMenuItem, Me.印刷PToolStripMenuItem, Me.プリンタの設定RToolStripMenuItem, Me.ToolStripMenuItem3, Me.CSV出力VToolStripMenuItem, Me.ToolStripMenuItem4, Me.終了XToolStripMenuItem})
        Me.ファイルFToolStripMenuItem.Name = "ファイルFToolStripMenuItem"
        Me.ファイルFToolStripMenuItem.Size = New System.Drawing.Size(85, 22)
        Me.ファイルFToolStripMenuItem.Text = "ファイル(&F)"
        '
        'プレビューZToolStripMenuItem
        '
        Me.プレビューZToolStripMenuItem.Name = "プレビューZToolStripMenuItem"
        Me.プレビューZToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.プレビューZToolStripMenuItem.Text = "プレビュー(&Z)"
        '
        '印刷PToolStripMenuItem
        '
        Me.印刷PToolStripMenuItem.Name = "印刷PToolStripMenuItem"
        Me.印刷PToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.印刷PToolStripMenuItem.Text = "印刷(&P)"
        '
        'プリンタの設定RToolStripMenuItem
        '
        Me.プリンタの設定RToolStripMenuItem.Name = "プリンタの設定RToolStripMenuItem"
        Me.プリンタの設定RToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.プリンタの設定RToolStripMenuItem.Text = "ページ、プリンタの設定(&R)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(223, 6)
        '
        'CSV出力VToolStripMenuItem
        '
        Me.CSV出力VToolStripMenuItem.Name = "CSV出力VToolStripMenuItem"
        Me.CSV出力VToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.CSV出力VToolStripMenuItem.Text = "Textファイル出力(&V)"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(223, 6)
        '
        '終了XToolStripMenuItem
        '
        Me.終了XToolStripMenuItem.Name = "終了XToolStripMenuItem"
        Me.終了XToolStripMenuItem.Size = New System.Drawing.Size(226, 22)
        Me.終了XToolStripMenuItem.Text = "終了(&X)"
        '
        'ユーティリティHToolStripMenuItem
        '
        Me.ユーティリティHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuItemBusyo, Me.MenuItemMember, Me.MenuUserRealName, Me.MenuUserList, Me.マシン登録ToolStripMenuItem, Me.MenuMachineRealName, Me.MenuMachineList, Me.ToolStripMenuItem1, Me.MenuItemDelete, Me.ToolStripMenuItem2, Me.MenuItemDeleteCondition, Me.ToolStripMenuItem5, Me.MenuItemWNo})
        Me.ユーティリティHToolStripMenuItem.Name = "ユーティリティHToolStripMenuItem"
        Me.ユーティリティHToolStripMenuItem.Size = New System.Drawing.Size(123, 22)
        Me.ユーティリティHToolStripMenuItem.Text = "ユーティリティ(&U)"
        '
        'MenuItemBusyo
        '
        Me.MenuItemBusyo.Name = "MenuItemBusyo"
        Me.MenuItemBusyo.Size = New System.Drawing.Size(250, 22)
        Me.MenuItemBusyo.Text = "部署設定(&S)"
        '
        'MenuItemMember
        '
        Me.MenuItemMember.Name = "MenuItemMember"
        Me.MenuItemMember.Size = New System.Drawing.Size(250, 22)
        Me.MenuItemMember.Text = "ユーザ登録(&U)"
        '
        'MenuUserRealName
        '
        Me.MenuUserRealName.Name = "MenuUserRealName"
        Me.MenuUserRealName.Size = New System.Drawing.Size(250, 22)
        Me.MenuUserRealName.Text = "ユーザ本名登録(&N)"
        '
        'MenuUserList
        '
        Me.MenuUserList.Name = "MenuUserList"
        Me.MenuUserList.Size = New System.Drawing.Size(250, 22)
        Me.MenuUserList.Text = "登録ユーザ一覧(&L)"
        '
        'マシン登録ToolStripMenuItem
        '
        Me.マシン登録ToolStripMenuItem.Name = "マシン登録ToolStripMenuItem"
        Me.マシン登録ToolStripMenuItem.Size = New System.Drawing.Size(250, 22)
        Me.マシン登録ToolStripMenuItem.Text = "マシン登録(&M)"
        '
        'MenuMachineRealName
        '
        Me.MenuMachineRealName.Name = "MenuMachineRealName"
        Me.MenuMachineRealName.Size = New System.Drawing.Size(250, 22)
        Me.MenuMachineRealName.Text = "マシン管理名称登録(&K)"
        '
        'MenuMachineList
        '
        Me.MenuMachineList.Name = "MenuMachineList"
        Me.MenuMachineList.Size = New System.Drawing.Size(250, 22)
        Me.MenuMachineList.Text = "登録マシン一覧(&I)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(247, 6)
        '
        'MenuItemDelete
        '
        Me.MenuItemDelete.Name = "MenuItemDelete"
        Me.MenuItemDelete.Size = New System.Drawing.Size(250, 22)
        Me.MenuItemDelete.Text = "データ手動削除(&D)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(247, 6)
        '
        'MenuItemDeleteCondition
        '
        Me.MenuItemDeleteCondition.Name = "MenuItemDeleteCondition"
        Me.MenuItemDeleteCondition.Size = New System.Drawing.Size(250, 22)
        Me.MenuItemDeleteCondition.Text = "データ自動削除稼動条件設定(&C)"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(247, 6)
        '
        'MenuItemWNo
        '
        Me.MenuItemWNo.Name = "MenuItemWNo"
        Me.MenuItemWNo.Size = New System.Drawing.Size(250, 22)
        Me.MenuItemWNo.Text = "警告表示数変更(&W)"
        '
        'ヘルプHToolStripMenuItem
        '
        Me.ヘルプHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DriveSensorManagementのヘルプToolStripMenuItem, Me.ToolStripMenuItem6, Me.バージョン情報AToolStripMenuItem})
        Me.ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem"
        Me.ヘルプHToolStripMenuItem.Size = New System.Drawing.Size(75, 22)
        Me.ヘルプHToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'DriveSensorManagementのヘルプToolStripMenuItem
        '
        Me.DriveSensorManagementのヘルプToolStripMenuItem.Name = "DriveSensorManagementのヘルプToolStripMenuItem"
        Me.DriveSensorManagementのヘルプToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.DriveSensorManagementのヘルプToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.DriveSensorManagementのヘルプToolStripMenuItem.Text = "Rename Watcher　のヘルプ(&C)"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(273, 6)
        '
        'バージョン情報AToolStripMenuItem
        '
        Me.バージョン情報AToolStripMenuItem.Name = "バージョン情報AToolStripMenuItem"
        Me.バージョン情報AToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.バージョン情報AToolStripMenuItem.Text = "バージョン情報(&A)"
        '
        'P1
        '
        Me.P1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P1.Controls.Add(Me.chkDetail)
        Me.P1.Controls.Add(Me.Button2)
        Me.P1.Controls.Add(Me.btnReRead)
        Me.P1.Controls.Add(Me.BtnMDwn)
        Me.P1.Controls.Add(Me.btnMUp)
        Me.P1.Controls.Add(Me.Label5)
        Me.P1.Controls.Add(Me.lbToM)
        Me.P1.Controls.Add(Me.btnYDwn)
        Me.P1.Controls.Add(Me.btnYUp)
        Me.P1.Controls.Add(Me.Label4)
        Me.P1.Controls.Add(Me.lbToY)
        Me.P1.Controls.Add(Me.Label3)
        Me.P1.Controls.Add(Me.lbFromM)
        Me.P1.Controls.Add(Me.Label2)
        Me.P1.Controls.Add(Me.lbFromY)
        Me.P1.Controls.Add(Me.CB1)
        Me.P1.Controls.Add(Me.Label1)
        Me.P1.Location = New System.Drawing.Point(0, 26)
        Me.P1.Name = "P1"
        Me.P1.Size = New System.Drawing.Size(712, 37)
        Me.P1.TabIndex = 1
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(497, 10)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 20)
        Me.Button2.TabIndex = 23
        Me.Button2.Text = "データ数表示"
        Me.ToolTip1.SetToolTip(Me.Button2, "指定した条件でデータを表示します。")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'btnReRead
        '
        Me.btnReRead.Location = New System.Drawing.Point(391, 10)
        Me.btnReRead.Name = "btnReRead"
        Me.btnReRead.Size = New System.Drawing.Size(100, 20)
        Me.btnReRead.TabIndex = 22
        Me.btnReRead.Text = "表示"
        Me.ToolTip1.SetToolTip(Me.btnReRead, "指定した条件でデータを表示します。")
        Me.btnReRead.UseVisualStyleBackColor = True
        '
        'BtnMDwn
        '
        Me.BtnMDwn.Font = New System.Drawing.Font("MS UI Gothic", 5.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.BtnMDwn.Location = New System.Drawing.Point(352, 17)
        Me.BtnMDwn.Name = "BtnMDwn"
        Me.BtnMDwn.Size = New System.Drawing.Size(20, 13)
        Me.BtnMDwn.TabIndex = 20
        Me.BtnMDwn.Text = "▼"
        Me.ToolTip1.SetToolTip(Me.BtnMDwn, "表示する月をを1ヶ月下げます。")
        Me.BtnMDwn.UseVisualStyleBackColor = True
        '
        'btnMUp
        '
        Me.btnMUp.Font = New System.Drawing.Font("MS UI Gothic", 5.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMUp.Location = New System.Drawing.Point(352, 5)
        Me.btnMUp.Name = "btnMUp"
        Me.btnMUp.Size = New System.Drawing.Size(20, 13)
        Me.btnMUp.TabIndex = 18
        Me.btnMUp.Text = "▲"
        Me.ToolTip1.SetToolTip(Me.btnMUp, "表示する月をを1ヶ月上げます。")
        Me.btnMUp.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(328, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Label5.Size = New System.Drawing.Size(18, 12)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "月"
        '
        'lbToM
        '
        Me.lbToM.AutoSize = True
        Me.lbToM.Location = New System.Drawing.Point(315, 12)
        Me.lbToM.Name = "lbToM"
        Me.lbToM.Size = New System.Drawing.Size(17, 12)
        Me.lbToM.TabIndex = 28
        Me.lbToM.Text = "12"
        '
        'btnYDwn
        '
        Me.btnYDwn.Font = New System.Drawing.Font("MS UI Gothic", 5.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnYDwn.Location = New System.Drawing.Point(289, 17)
        Me.btnYDwn.Name = "btnYDwn"
        Me.btnYDwn.Size = New System.Drawing.Size(20, 13)
        Me.btnYDwn.TabIndex = 17
        Me.btnYDwn.Text = "▼"
        Me.ToolTip1.SetToolTip(Me.btnYDwn, "表示する年を1年下げます。")
        Me.btnYDwn.UseVisualStyleBackColor = True
        '
        'btnYUp
        '
        Me.btnYUp.Font = New System.Drawing.Font("MS UI Gothic", 5.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnYUp.Location = New System.Drawing.Point(289, 5)
        Me.btnYUp.Name = "btnYUp"
        Me.btnYUp.Size = New System.Drawing.Size(20, 13)
        Me.btnYUp.TabIndex = 16
        Me.btnYUp.Text = "▲"
        Me.ToolTip1.SetToolTip(Me.btnYUp, "表示する年を1年上げます。")
        Me.btnYUp.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(266, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.Label4.Size = New System.Drawing.Size(19, 12)
        Me.Label4.TabIndex = 27
        Me.Label4.Text = "年"
        '
        'lbToY
        '
        Me.lbToY.AutoSize = True
        Me.lbToY.Location = New System.Drawing.Point(241, 12)
        Me.lbToY.Name = "lbToY"
        Me.lbToY.Size = New System.Drawing.Size(29, 12)
        Me.lbToY.TabIndex = 26
        Me.lbToY.Text = "2010"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(205, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(1, 0, 0, 0)
        Me.Label3.Size = New System.Drawing.Size(30, 12)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "月～"
        '
        'lbFromM
        '
        Me.lbFromM.AutoSize = True
        Me.lbFromM.Location = New System.Drawing.Point(192, 12)
        Me.lbFromM.Name = "lbFromM"
        Me.lbFromM.Size = New System.Drawing.Size(17, 12)
        Me.lbFromM.TabIndex = 24
        Me.lbFromM.Text = "12"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(168, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Padding = New System.Windows.Forms.Padding(2, 0, 0, 0)
        Me.Label2.Size = New System.Drawing.Size(19, 12)
        Me.Label2.TabIndex = 23
        Me.Label2.Text = "年"
        '
        'lbFromY
        '
        Me.lbFromY.AutoSize = True
        Me.lbFromY.Location = New System.Drawing.Point(142, 12)
        Me.lbFromY.Name = "lbFromY"
        Me.lbFromY.Size = New System.Drawing.Size(29, 12)
        Me.lbFromY.TabIndex = 21
        Me.lbFromY.Text = "2009"
        '
        'CB1
        '
        Me.CB1.FormattingEnabled = True
        Me.CB1.Items.AddRange(New Object() {"１ヶ月分", "２ヶ月分", "３ヶ月分", "４ヶ月分", "５ヶ月分", "６ヶ月分", "７ヶ月分", "８ヶ月分", "９ヶ月分", "１０ヶ月分", "１１ヶ月分", "１年分", "２年分", "すべて"})
        Me.CB1.Location = New System.Drawing.Point(7, 8)
        Me.CB1.MaxDropDownItems = 14
        Me.CB1.Name = "CB1"
        Me.CB1.Size = New System.Drawing.Size(77, 20)
        Me.CB1.TabIndex = 15
        Me.CB1.Text = "１ヶ月分"
        Me.ToolTip1.SetToolTip(Me.CB1, "表示期間を指定します。")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(90, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.Label1.Size = New System.Drawing.Size(48, 14)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "表示する"
        '
        'Tab
        '
        Me.Tab.Controls.Add(Me.TP1)
        Me.Tab.Controls.Add(Me.TP2)
        Me.Tab.Controls.Add(Me.TP3)
        Me.Tab.Controls.Add(Me.TP7)
        Me.Tab.Controls.Add(Me.TP8)
        Me.Tab.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Tab.Location = New System.Drawing.Point(0, 63)
        Me.Tab.Multiline = True
        Me.Tab.Name = "Tab"
        Me.Tab.SelectedIndex = 0
        Me.Tab.Size = New System.Drawing.Size(712, 320)
        Me.Tab.TabIndex = 2
        '
        'TP1
        '
        Me.TP1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TP1.Controls.Add(Me.PIchiran)
        Me.TP1.Controls.Add(Me.lbIchiran)
        Me.TP1.Location = New System.Drawing.Point(4, 22)
        Me.TP1.Name = "TP1"
        Me.TP1.Size = New System.Drawing.Size(704, 294)
        Me.TP1.TabIndex = 0
        Me.TP1.Text = "変更一覧"
        Me.TP1.UseVisualStyleBackColor = True
        '
        'PIchiran
        '
        Me.PIchiran.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PIchiran.Controls.Add(Me.txtI)
        Me.PIchiran.Controls.Add(Me.Label12)
        Me.PIchiran.Controls.Add(Me.CMBI)
        Me.PIchiran.Controls.Add(Me.Label8)
        Me.PIchiran.Controls.Add(Me.chkIUS)
        Me.PIchiran.Controls.Add(Me.chkIMS)
        Me.PIchiran.Location = New System.Drawing.Point(0, 0)
        Me.PIchiran.Name = "PIchiran"
        Me.PIchiran.Size = New System.Drawing.Size(676, 64)
        Me.PIchiran.TabIndex = 1
        '
        'txtI
        '
        Me.txtI.Location = New System.Drawing.Point(534, 34)
        Me.txtI.Name = "txtI"
        Me.txtI.Size = New System.Drawing.Size(111, 19)
        Me.txtI.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.txtI, "フィルタリングする拡張子を指定します。")
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(457, 36)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(77, 12)
        Me.Label12.TabIndex = 4
        Me.Label12.Text = "指定拡張子："
        '
        'CMBI
        '
        Me.CMBI.FormattingEnabled = True
        Me.CMBI.Items.AddRange(New Object() {"考慮しない", "指定拡張子←→他の拡張子（同一拡張子を含む）は対象外", "指定拡張子→→他の拡張子（同一拡張子を含む）は対象外", "指定拡張子←←他の拡張子（同一拡張子を含む）は対象外", "指定拡張子←→他の拡張子（同一拡張子を含む）のみ対象", "指定拡張子→→他の拡張子（同一拡張子を含む）のみ対象", "指定拡張子←←他の拡張子（同一拡張子を含む）のみ対象"})
        Me.CMBI.Location = New System.Drawing.Point(72, 34)
        Me.CMBI.Name = "CMBI"
        Me.CMBI.Size = New System.Drawing.Size(373, 20)
        Me.CMBI.TabIndex = 3
        Me.CMBI.Text = "考慮しない"
        Me.ToolTip1.SetToolTip(Me.CMBI, "フィルタリング方法を指定します。")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 36)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "フィルタ"
        '
        'chkIUS
        '
        Me.chkIUS.AutoSize = True
        Me.chkIUS.Location = New System.Drawing.Point(112, 10)
        Me.chkIUS.Name = "chkIUS"
        Me.chkIUS.Size = New System.Drawing.Size(108, 16)
        Me.chkIUS.TabIndex = 1
        Me.chkIUS.Text = "ユーザ別ソート"
        Me.ToolTip1.SetToolTip(Me.chkIUS, "ユーザ別にソートしてデータを表示します。")
        Me.chkIUS.UseVisualStyleBackColor = True
        '
        'chkIMS
        '
        Me.chkIMS.AutoSize = True
        Me.chkIMS.Location = New System.Drawing.Point(8, 10)
        Me.chkIMS.Name = "chkIMS"
        Me.chkIMS.Size = New System.Drawing.Size(108, 16)
        Me.chkIMS.TabIndex = 0
        Me.chkIMS.Text = "マシン別ソート"
        Me.ToolTip1.SetToolTip(Me.chkIMS, "マシン別にソートしてデータを表示します。")
        Me.chkIMS.UseVisualStyleBackColor = True
        '
        'lbIchiran
        '
        Me.lbIchiran.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbIchiran.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbIchiran.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbIchiran.FormattingEnabled = True
        Me.lbIchiran.HorizontalScrollbar = True
        Me.lbIchiran.ItemHeight = 12
        Me.lbIchiran.Location = New System.Drawing.Point(0, 64)
        Me.lbIchiran.Name = "lbIchiran"
        Me.lbIchiran.Size = New System.Drawing.Size(120, 86)
        Me.lbIchiran.TabIndex = 0
        '
        'TP2
        '
        Me.TP2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TP2.Controls.Add(Me.PUIchiran)
        Me.TP2.Controls.Add(Me.lbUIchiran)
        Me.TP2.Location = New System.Drawing.Point(4, 22)
        Me.TP2.Name = "TP2"
        Me.TP2.Size = New System.Drawing.Size(704, 294)
        Me.TP2.TabIndex = 1
        Me.TP2.Text = "ユーザ別変更一覧"
        Me.TP2.UseVisualStyleBackColor = True
        '
        'PUIchiran
        '
        Me.PUIchiran.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PUIchiran.Controls.Add(Me.txtU)
        Me.PUIchiran.Controls.Add(Me.Label13)
        Me.PUIchiran.Controls.Add(Me.CMBU)
        Me.PUIchiran.Controls.Add(Me.Label9)
        Me.PUIchiran.Controls.Add(Me.lblUserAssign)
        Me.PUIchiran.Controls.Add(Me.ButtonUserAssign)
        Me.PUIchiran.Controls.Add(Me.chkUIUS)
        Me.PUIchiran.Controls.Add(Me.chkUIMS)
        Me.PUIchiran.Location = New System.Drawing.Point(0, 0)
        Me.PUIchiran.Name = "PUIchiran"
        Me.PUIchiran.Size = New System.Drawing.Size(701, 64)
        Me.PUIchiran.TabIndex = 2
        '
        'txtU
        '
        Me.txtU.Location = New System.Drawing.Point(534, 34)
        Me.txtU.Name = "txtU"
        Me.txtU.Size = New System.Drawing.Size(111, 19)
        Me.txtU.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.txtU, "フィルタリングする拡張子を指定します。")
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(457, 36)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(77, 12)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "指定拡張子："
        '
        'CMBU
        '
        Me.CMBU.FormattingEnabled = True
        Me.CMBU.Items.AddRange(New Object() {"考慮しない", "指定拡張子←→他の拡張子（同一拡張子を含む）は対象外", "指定拡張子→→他の拡張子（同一拡張子を含む）は対象外", "指定拡張子←←他の拡張子（同一拡張子を含む）は対象外", "指定拡張子←→他の拡張子（同一拡張子を含む）のみ対象", "指定拡張子→→他の拡張子（同一拡張子を含む）のみ対象", "指定拡張子←←他の拡張子（同一拡張子を含む）のみ対象"})
        Me.CMBU.Location = New System.Drawing.Point(72, 34)
        Me.CMBU.Name = "CMBU"
        Me.CMBU.Size = New System.Drawing.Size(373, 20)
        Me.CMBU.TabIndex = 5
        Me.CMBU.Text = "考慮しない"
        Me.ToolTip1.SetToolTip(Me.CMBU, "フィルタリング方法を指定します。")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(7, 36)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 12)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "フィルタ"
        '
        'lblUserAssign
        '
        Me.lblUserAssign.AutoSize = True
        Me.lblUserAssign.Location = New System.Drawing.Point(302, 11)
        Me.lblUserAssign.Name = "lblUserAssign"
        Me.lblUserAssign.Size = New System.Drawing.Size(113, 12)
        Me.lblUserAssign.TabIndex = 3
        Me.lblUserAssign.Text = "指定種別<指定先>："
        '
        'ButtonUserAssign
        '
        Me.ButtonUserAssign.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonUserAssign.Location = New System.Drawing.Point(218, 7)
        Me.ButtonUserAssign.Name = "ButtonUserAssign"
        Me.ButtonUserAssign.Size = New System.Drawing.Size(78, 23)
        Me.ButtonUserAssign.TabIndex = 2
        Me.ButtonUserAssign.Text = "ユーザ指定"
        Me.ToolTip1.SetToolTip(Me.ButtonUserAssign, "表示するユーザを別画面で指定します。")
        Me.ButtonUserAssign.UseVisualStyleBackColor = False
        '
        'chkUIUS
        '
        Me.chkUIUS.AutoSize = True
        Me.chkUIUS.Location = New System.Drawing.Point(112, 10)
        Me.chkUIUS.Name = "chkUIUS"
        Me.chkUIUS.Size = New System.Drawing.Size(108, 16)
        Me.chkUIUS.TabIndex = 1
        Me.chkUIUS.Text = "ユーザ別ソート"
        Me.ToolTip1.SetToolTip(Me.chkUIUS, "ユーザ別にソートしてデータを表示します。")
        Me.chkUIUS.UseVisualStyleBackColor = True
        '
        'chkUIMS
        '
        Me.chkUIMS.AutoSize = True
        Me.chkUIMS.Location = New System.Drawing.Point(8, 10)
        Me.chkUIMS.Name = "chkUIMS"
        Me.chkUIMS.Size = New System.Drawing.Size(108, 16)
        Me.chkUIMS.TabIndex = 0
        Me.chkUIMS.Text = "マシン別ソート"
        Me.ToolTip1.SetToolTip(Me.chkUIMS, "マシン別にソートしてデータを表示します。")
        Me.chkUIMS.UseVisualStyleBackColor = True
        '
        'lbUIchiran
        '
        Me.lbUIchiran.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbUIchiran.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbUIchiran.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbUIchiran.FormattingEnabled = True
        Me.lbUIchiran.HorizontalScrollbar = True
        Me.lbUIchiran.ItemHeight = 12
        Me.lbUIchiran.Location = New System.Drawing.Point(0, 64)
        Me.lbUIchiran.Name = "lbUIchiran"
        Me.lbUIchiran.Size = New System.Drawing.Size(120, 86)
        Me.lbUIchiran.TabIndex = 1
        '
        'TP3
        '
        Me.TP3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TP3.Controls.Add(Me.PMIchiran)
        Me.TP3.Controls.Add(Me.lbMIchiran)
        Me.TP3.Location = New System.Drawing.Point(4, 22)
        Me.TP3.Name = "TP3"
        Me.TP3.Size = New System.Drawing.Size(704, 294)
        Me.TP3.TabIndex = 2
        Me.TP3.Text = "マシン別変更一覧"
        Me.TP3.UseVisualStyleBackColor = True
        '
        'PMIchiran
        '
        Me.PMIchiran.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PMIchiran.Controls.Add(Me.txtM)
        Me.PMIchiran.Controls.Add(Me.Label14)
        Me.PMIchiran.Controls.Add(Me.CMBM)
        Me.PMIchiran.Controls.Add(Me.lblMachineAssign)
        Me.PMIchiran.Controls.Add(Me.Label10)
        Me.PMIchiran.Controls.Add(Me.ButtonMachineAssign)
        Me.PMIchiran.Controls.Add(Me.chkMIUS)
        Me.PMIchiran.Controls.Add(Me.chkMIMS)
        Me.PMIchiran.Location = New System.Drawing.Point(0, 0)
        Me.PMIchiran.Name = "PMIchiran"
        Me.PMIchiran.Size = New System.Drawing.Size(701, 64)
        Me.PMIchiran.TabIndex = 3
        '
        'txtM
        '
        Me.txtM.Location = New System.Drawing.Point(534, 34)
        Me.txtM.Name = "txtM"
        Me.txtM.Size = New System.Drawing.Size(111, 19)
        Me.txtM.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.txtM, "フィルタリングする拡張子を指定します。")
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(457, 36)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(77, 12)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "指定拡張子："
        '
        'CMBM
        '
        Me.CMBM.FormattingEnabled = True
        Me.CMBM.Items.AddRange(New Object() {"考慮しない", "指定拡張子←→他の拡張子（同一拡張子を含む）は対象外", "指定拡張子→→他の拡張子（同一拡張子を含む）は対象外", "指定拡張子←←他の拡張子（同一拡張子を含む）は対象外", "指定拡張子←→他の拡張子（同一拡張子を含む）のみ対象", "指定拡張子→→他の拡張子（同一拡張子を含む）のみ対象", "指定拡張子←←他の拡張子（同一拡張子を含む）のみ対象"})
        Me.CMBM.Location = New System.Drawing.Point(72, 34)
        Me.CMBM.Name = "CMBM"
        Me.CMBM.Size = New System.Drawing.Size(373, 20)
        Me.CMBM.TabIndex = 5
        Me.CMBM.Text = "考慮しない"
        Me.ToolTip1.SetToolTip(Me.CMBM, "フィルタリング方法を指定します。")
        '
        'lblMachineAssign
        '
        Me.lblMachineAssign.AutoSize = True
        Me.lblMachineAssign.Location = New System.Drawing.Point(302, 11)
        Me.lblMachineAssign.Name = "lblMachineAssign"
        Me.lblMachineAssign.Size = New System.Drawing.Size(113, 12)
        Me.lblMachineAssign.TabIndex = 5
        Me.lblMachineAssign.Text = "指定種別<指定先>："
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(7, 36)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 12)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "フィルタ"
        '
        'ButtonMachineAssign
        '
        Me.ButtonMachineAssign.BackColor = System.Drawing.SystemColors.Control
        Me.ButtonMachineAssign.Location = New System.Drawing.Point(218, 7)
        Me.ButtonMachineAssign.Name = "ButtonMachineAssign"
        Me.ButtonMachineAssign.Size = New System.Drawing.Size(78, 23)
        Me.ButtonMachineAssign.TabIndex = 4
        Me.ButtonMachineAssign.Text = "マシン指定"
        Me.ToolTip1.SetToolTip(Me.ButtonMachineAssign, "表示するマシンを別画面で指定します。")
        Me.ButtonMachineAssign.UseVisualStyleBackColor = False
        '
        'chkMIUS
        '
        Me.chkMIUS.AutoSize = True
        Me.chkMIUS.Location = New System.Drawing.Point(112, 10)
        Me.chkMIUS.Name = "chkMIUS"
        Me.chkMIUS.Size = New System.Drawing.Size(108, 16)
        Me.chkMIUS.TabIndex = 1
        Me.chkMIUS.Text = "ユーザ別ソート"
        Me.ToolTip1.SetToolTip(Me.chkMIUS, "ユーザ別にソートしてデータを表示します。")
        Me.chkMIUS.UseVisualStyleBackColor = True
        '
        'chkMIMS
        '
        Me.chkMIMS.AutoSize = True
        Me.chkMIMS.Location = New System.Drawing.Point(8, 10)
        Me.chkMIMS.Name = "chkMIMS"
        Me.chkMIMS.Size = New System.Drawing.Size(108, 16)
        Me.chkMIMS.TabIndex = 0
        Me.chkMIMS.Text = "マシン別ソート"
        Me.ToolTip1.SetToolTip(Me.chkMIMS, "マシン別にソートしてデータを表示します。")
        Me.chkMIMS.UseVisualStyleBackColor = True
        '
        'lbMIchiran
        '
        Me.lbMIchiran.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lbMIchiran.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbMIchiran.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbMIchiran.FormattingEnabled = True
        Me.lbMIchiran.HorizontalScrollbar = True
        Me.lbMIchiran.ItemHeight = 12
        Me.lbMIchiran.Location = New System.Drawing.Point(0, 64)
        Me.lbMIchiran.Name = "lbMIchiran"
        Me.lbMIchiran.Size = New System.Drawing.Size(120, 86)
        Me.lbMIchiran.TabIndex = 2
        '
        'TP7
        '
        Me.TP7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TP7.Controls.Add(Me.PFile)
        Me.TP7.Controls.Add(Me.lbFile)
        Me.TP7.Location = New System.Drawing.Point(4, 22)
        Me.TP7.Name = "TP7"
        Me.TP7.Size = New System.Drawing.Size(704, 294)
        Me.TP7.TabIndex = 7
        Me.TP7.Text = "ファイル名指定"
        Me.TP7.UseVisualStyleBackColor = True
        '
        'PFile
        '
        Me.PFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PFile.Controls.Add(Me.txtF)
        Me.PFile.Controls.Add(Me.Label15)
        Me.PFile.Controls.Add(Me.CMBF)
        Me.PFile.Controls.Add(Me.Label11)
        Me.PFile.Controls.Add(Me.Label7)
        Me.PFile.Controls.Add(Me.Label6)
        Me.PFile.Controls.Add(Me.txtFName)
        Me.PFile.Controls.Add(Me.chkFUS)
        Me.PFile.Controls.Add(Me.chkFMS)
        Me.PFile.Location = New System.Drawing.Point(0, 0)
        Me.PFile.Name = "PFile"
        Me.PFile.Size = New System.Drawing.Size(701, 64)
        Me.PFile.TabIndex = 3
        '
        'txtF
        '
        Me.txtF.Location = New System.Drawing.Point(534, 34)
        Me.txtF.Name = "txtF"
        Me.txtF.Size = New System.Drawing.Size(111, 19)
        Me.txtF.TabIndex = 8
        Me.ToolTip1.SetToolTip(Me.txtF, "フィルタリングする拡張子を指定します。")
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(457, 36)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(77, 12)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "指定拡張子："
        '
        'CMBF
        '
        Me.CMBF.FormattingEnabled = True
        Me.CMBF.Items.AddRange(New Object() {"考慮しない", "指定拡張子←→他の拡張子（同一拡張子を含む）は対象外", "指定拡張子→→他の拡張子（同一拡張子を含む）は対象外", "指定拡張子←←他の拡張子（同一拡張子を含む）は対象外", "指定拡張子←→他の拡張子（同一拡張子を含む）のみ対象", "指定拡張子→→他の拡張子（同一拡張子を含む）のみ対象", "指定拡張子←←他の拡張子（同一拡張子を含む）のみ対象"})
        Me.CMBF.Location = New System.Drawing.Point(72, 34)
        Me.CMBF.Name = "CMBF"
        Me.CMBF.Size = New System.Drawing.Size(373, 20)
        Me.CMBF.TabIndex = 6
        Me.CMBF.Text = "考慮しない"
        Me.ToolTip1.SetToolTip(Me.CMBF, "フィルタリング方法を指定します。")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(7, 36)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(53, 12)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "フィルタ"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(229, 13)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 12)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "ファイル名に"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(493, 13)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(173, 12)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "を含むファイル、ディレクトリ"
        '
        'txtFName
        '
        Me.txtFName.Location = New System.Drawing.Point(306, 10)
        Me.txtFName.MaxLength = 0
        Me.txtFName.Name = "txtFName"
        Me.txtFName.Size = New System.Drawing.Size(184, 19)
        Me.txtFName.TabIndex = 2
        '
        'chkFUS
        '
        Me.chkFUS.AutoSize = True
        Me.chkFUS.Location = New System.Drawing.Point(112, 10)
        Me.chkFUS.Name = "chkFUS"
        Me.chkFUS.Size = New System.Drawing.Size(108, 16)
        Me.chkFUS.TabIndex = 1
        Me.chkFUS.Text = "ユーザ別ソート"
        Me.ToolTip1.SetToolTip(Me.chkFUS, "ユーザ別にソートしてデータを表示します。")
        Me.chkFUS.UseVisualStyleBackColor = True
        '
        'chkFMS
        '
        Me.chkFMS.AutoSize = True
        Me.chkFMS.Location = New System.Drawing.Point(8, 10)
        Me.chkFMS.Name = "chkFMS"
        Me.chkFMS.Size = New System.Drawing.Size(108, 16)
        Me.chkFMS.TabIndex = 0
        Me.chkFMS.Text = "マシン別ソート"
        Me.ToolTip1.SetToolTip(Me.chkFMS, "マシン別にソートしてデータを表示します。")
        Me.chkFMS.UseVisualStyleBackColor = True
        '
        'lbFile
        '
        Me.lbFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbFile.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbFile.FormattingEnabled = True
        Me.lbFile.HorizontalScrollbar = True
        Me.lbFile.ItemHeight = 12
        Me.lbFile.Location = New System.Drawing.Point(0, 64)
        Me.lbFile.Name = "lbFile"
        Me.lbFile.Size = New System.Drawing.Size(120, 86)
        Me.lbFile.TabIndex = 2
        '
        'TP8
        '
        Me.TP8.Controls.Add(Me.Pother)
        Me.TP8.Controls.Add(Me.lbOther)
        Me.TP8.Location = New System.Drawing.Point(4, 22)
        Me.TP8.Name = "TP8"
        Me.TP8.Size = New System.Drawing.Size(704, 294)
        Me.TP8.TabIndex = 8
        Me.TP8.Text = "その他"
        Me.TP8.UseVisualStyleBackColor = True
        '
        'Pother
        '
        Me.Pother.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Pother.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pother.Controls.Add(Me.chkOUS)
        Me.Pother.Controls.Add(Me.chkOMS)
        Me.Pother.Location = New System.Drawing.Point(0, 0)
        Me.Pother.Name = "Pother"
        Me.Pother.Size = New System.Drawing.Size(676, 64)
        Me.Pother.TabIndex = 3
        '
        'chkOUS
        '
        Me.chkOUS.AutoSize = True
        Me.chkOUS.Location = New System.Drawing.Point(112, 10)
        Me.chkOUS.Name = "chkOUS"
        Me.chkOUS.Size = New System.Drawing.Size(108, 16)
        Me.chkOUS.TabIndex = 1
        Me.chkOUS.Text = "ユーザ別ソート"
        Me.ToolTip1.SetToolTip(Me.chkOUS, "ユーザ別にソートしてデータを表示します。")
        Me.chkOUS.UseVisualStyleBackColor = True
        '
        'chkOMS
        '
        Me.chkOMS.AutoSize = True
        Me.chkOMS.Location = New System.Drawing.Point(8, 10)
        Me.chkOMS.Name = "chkOMS"
        Me.chkOMS.Size = New System.Drawing.Size(108, 16)
        Me.chkOMS.TabIndex = 0
        Me.chkOMS.Text = "マシン別ソート"
        Me.ToolTip1.SetToolTip(Me.chkOMS, "マシン別にソートしてデータを表示します。")
        Me.chkOMS.UseVisualStyleBackColor = True
        '
        'lbOther
        '
        Me.lbOther.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lbOther.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbOther.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbOther.FormattingEnabled = True
        Me.lbOther.HorizontalScrollbar = True
        Me.lbOther.ItemHeight = 12
        Me.lbOther.Location = New System.Drawing.Point(0, 64)
        Me.lbOther.Name = "lbOther"
        Me.lbOther.Size = New System.Drawing.Size(120, 86)
        Me.lbOther.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(8, 389)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(109, 25)
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "終了"
        Me.ToolTip1.SetToolTip(Me.Button1, "プログラムを終了します。")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'SFD
        '
        '
        'ToolTip1
        '
        '
        'OFD
        '
        Me.OFD.DefaultExt = "csv"
        Me.OFD.FileName = "OpenFileDialog1"
        Me.OFD.Filter = "CSVファイル(*.csv)|*.csv"
        '
        'OFDE
        '
        Me.OFDE.FileName = "OpenFileDialog1"
        '
        'chkDetail
        '
        Me.chkDetail.AutoSize = True
        Me.chkDetail.Location = New System.Drawing.Point(607, 13)
        Me.chkDetail.Name = "chkDetail"
        Me.chkDetail.Size = New System.Drawing.Size(72, 16)
        Me.chkDetail.TabIndex = 24
        Me.chkDetail.Text = "詳細表示"
        Me.ToolTip1.SetToolTip(Me.chkDetail, "詳細表示を行う場合はチェックをオンにします。")
        Me.chkDetail.UseVisualStyleBackColor = True
        '
        'frmConsole
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(712, 426)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Tab)
        Me.Controls.Add(Me.P1)
        Me.Controls.Add(Me.Menus)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.Menus
        Me.Name = "frmConsole"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rename Watcher Console"
        Me.Menus.ResumeLayout(False)
        Me.Menus.PerformLayout()
        Me.P1.ResumeLayout(False)
        Me.P1.PerformLayout()
        Me.Tab.ResumeLayout(False)
        Me.TP1.ResumeLayout(False)
        Me.PIchiran.ResumeLayout(False)
        Me.PIchiran.PerformLayout()
        Me.TP2.ResumeLayout(False)
        Me.PUIchiran.ResumeLayout(False)
        Me.PUIchiran.PerformLayout()
        Me.TP3.ResumeLayout(False)
        Me.PMIchiran.ResumeLayout(False)
        Me.PMIchiran.PerformLayout()
        Me.TP7.ResumeLayout(False)
        Me.PFile.ResumeLayout(False)
        Me.PFile.PerformLayout()
        Me.TP8.ResumeLayout(False)
        Me.Pother.ResumeLayout(False)
        Me.Pother.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
