' Console window that restores its position, size and display-period settings from the registry on
' load and writes them back on close. Load fills ConsoleData with current-month defaults and
' overlays any stored values. It then lets CB1Edit work out the start of the displayed period from
' the end month and the choice in CB1. ConsoleData is the shared state: CB1Edit reads
' DispToY/DispToM and writes DispFromY/DispFromM, and FormClosed persists whatever those hold at
' exit. Every resize goes through ReDraw, which stretches the tab pages, their list boxes and
' their header panels to the form's size.
Imports System.Data.OleDb
Imports System.Windows.Forms

Partial Public Class frmConsole
    Inherits System.Windows.Forms.Form

    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents SFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents マシン登録ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents OFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents MenuUserRealName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuMachineRealName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuUserList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuMachineList As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Tab page holding the list box lbFile under header panel PFile; ReDraw sizes both along with
    ''' the other pages.
    ''' </summary>
    Friend WithEvents TP7 As System.Windows.Forms.TabPage
    Friend WithEvents PFile As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtFName As System.Windows.Forms.TextBox
    Friend WithEvents chkFUS As System.Windows.Forms.CheckBox
    Friend WithEvents chkFMS As System.Windows.Forms.CheckBox
    Friend WithEvents lbFile As System.Windows.Forms.ListBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents CMBI As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CMBU As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CMBM As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CMBF As System.Windows.Forms.ComboBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents OFDE As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtI As System.Windows.Forms.TextBox
    Friend WithEvents txtU As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txtM As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtF As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label

    ''' <summary>
    ''' Tab page holding the list box lbOther under header panel Pother; ReDraw sizes both along
    ''' with the other pages.
    ''' </summary>
    Friend WithEvents TP8 As System.Windows.Forms.TabPage
    Friend WithEvents Pother As System.Windows.Forms.Panel
    Friend WithEvents chkOUS As System.Windows.Forms.CheckBox
    Friend WithEvents chkOMS As System.Windows.Forms.CheckBox
    Friend WithEvents lbOther As System.Windows.Forms.ListBox
    Friend WithEvents chkDetail As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Saves geometry and ConsoleData settings as strings under the same key Load reads, so Load
    ''' can parse them back with Integer.Parse.
    ''' </summary>
    Private Sub frmConsole_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        SetReg("Software\RenameWatcher\Console", "Top", Me.Top.ToString)
        SetReg("Software\RenameWatcher\Console", "Left", Me.Left.ToString)
        SetReg("Software\RenameWatcher\Console", "Width", Me.Width.ToString)
        SetReg("Software\RenameWatcher\Console", "Height", Me.Height.ToString)
        ' The start month and year are written too, although the CB1Edit call in Load recomputes
        ' them from the index and end month on the next start.
        SetReg("Software\RenameWatcher\Console", "DispIndex", ConsoleData.DispIndex.ToString)
        SetReg("Software\RenameWatcher\Console", "DispToY", ConsoleData.DispToY.ToString)
        SetReg("Software\RenameWatcher\Console", "DispToM", ConsoleData.DispToM.ToString)
        SetReg("Software\RenameWatcher\Console", "DispFromY", ConsoleData.DispFromY.ToString)
        SetReg("Software\RenameWatcher\Console", "DispFromM", ConsoleData.DispFromM.ToString)
        SetReg("Software\RenameWatcher\Console", "CalcY", ConsoleData.CalcY.ToString)
        SetReg("Software\RenameWatcher\Console", "CalcM", ConsoleData.CalcM.ToString)

    End Sub
    Private Sub frmConsole_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        ' A client install disables seven menu items; in any other case they keep their designer
        ' state.
        If ClientInstall = "Y" Then
            Me.MenuItemBusyo.Enabled = False
            Me.MenuItemMember.Enabled = False
            Me.マシン登録ToolStripMenuItem.Enabled = False
            Me.MenuItemDelete.Enabled = False
            Me.MenuItemDeleteCondition.Enabled = False
            Me.MenuUserRealName.Enabled = False
            Me.MenuMachineRealName.Enabled = False
        End If


        ConsoleData.DispDataS = 0
        ConsoleData.DispIndex = 0

        ' Defaults used when nothing is stored: the period both ends and starts at the current
        ' month.
        ConsoleData.DispToY = Now.Year
        ConsoleData.DispToM = Now.Month
        ConsoleData.DispFromY = ConsoleData.DispToY
        ConsoleData.DispFromM = ConsoleData.DispToM

        ConsoleData.CalcY = Now.Year
        ConsoleData.CalcM = Now.Month


        ' Each stored value overrides its default, and an empty string counts as absent. A value
        ' that fails to parse throws, the exception is swallowed and the remaining keys are
        ' skipped. Settings read before the failure keep their stored values and the rest keep the
        ' defaults.
        Try
            RegWk = GetReg("Software\RenameWatcher\Console", "Top")
            If RegWk <> "" Then Me.Top = Integer.Parse(RegWk)

            RegWk = GetReg("Software\RenameWatcher\Console", "Left")
            If RegWk <> "" Then Me.Left = Integer.Parse(RegWk)

            RegWk = GetReg("Software\RenameWatcher\Console", "Width")
            If RegWk <> "" Then Me.Width = Integer.Parse(RegWk)

            RegWk = GetReg("Software\RenameWatcher\Console", "Height")
            If RegWk <> "" Then Me.Height = Integer.Parse(RegWk)

            RegWk = GetReg("Software\RenameWatcher\Console", "DispIndex")
            If RegWk <> "" Then ConsoleData.DispIndex = Integer.Parse(RegWk)

            RegWk = GetReg("Software\RenameWatcher\Console", "DispToY")
            If RegWk <> "" Then ConsoleData.DispToY = Integer.Parse(RegWk)
            RegWk = GetReg("Software\RenameWatcher\Console", "DispToM")
            If RegWk <> "" Then ConsoleData.DispToM = Integer.Parse(RegWk)

            RegWk = GetReg("Software\RenameWatcher\Console", "DispFromY")
            If RegWk <> "" Then ConsoleData.DispFromY = Integer.Parse(RegWk)
            RegWk = GetReg("Software\RenameWatcher\Console", "DispFromM")
            If RegWk <> "" Then ConsoleData.DispFromM = Integer.Parse(RegWk)

            RegWk = GetReg("Software\RenameWatcher\Console", "CalcY")
            If RegWk <> "" Then ConsoleData.CalcY = Integer.Parse(RegWk)
            RegWk = GetReg("Software\RenameWatcher\Console", "CalcM")
            If RegWk <> "" Then ConsoleData.CalcM = Integer.Parse(RegWk)

        Catch exp As System.Exception

        End Try


        ' Only the end of the period is shown here; CB1Edit fills the start labels.
        lbToY.Text = ConsoleData.DispToY.ToString
        lbToM.Text = ConsoleData.DispToM.ToString

        ' Setting the index and then calling CB1Edit recomputes DispFromY/DispFromM from
        ' DispToY/DispToM, so stored start values never take effect.
        CB1.SelectedIndex = ConsoleData.DispIndex
        CB1Edit()

    End Sub

    Private Sub frmConsole_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ReDraw()
    End Sub
    ''' <summary>
    ''' Lays out the tab control and each tab page's list box and header panel from the form size,
    ''' so all pages stay the same size.
    ''' </summary>
    Private Sub ReDraw()
        P1.Width = Me.Width - 8
        Tab.Width = Me.Width - 8

        TP1.Width = Tab.Width - 8
        TP1.Height = Tab.Height - 25
        TP2.Width = Tab.Width - 8
        TP2.Height = Tab.Height - 25
        TP3.Width = Tab.Width - 8
        TP3.Height = Tab.Height - 25
        TP7.Width = Tab.Width - 8
        TP7.Height = Tab.Height - 25
        TP8.Width = Tab.Width - 8
        TP8.Height = Tab.Height - 25

        Me.Button1.Top = Me.Height - 65

        ' The tab height follows the form height minus 135 pixels; for a form 600 high the tab is
        ' 465 high.
        Tab.Height = Me.Height - 98 - 37

        ' Processes pending window messages before the list boxes are sized from the tab pages.
        Application.DoEvents()

        lbIchiran.Width = TP1.Width
        lbIchiran.Height = TP1.Height - 37
        PIchiran.Width = TP1.Width
        lbUIchiran.Width = TP2.Width
        lbUIchiran.Height = TP2.Height - 37
        PUIchiran.Width = TP2.Width
        lbMIchiran.Width = TP3.Width
        lbMIchiran.Height = TP3.Height - 37
        PMIchiran.Width = TP3.Width

        lbFile.Width = TP7.Width
        lbFile.Height = TP7.Height - 37
        PFile.Width = TP7.Width

        lbOther.Width = TP8.Width
        lbOther.Height = TP8.Height - 37
        Pother.Width = TP8.Width

    End Sub

    ''' <summary>
    ''' End stops the application at once rather than closing the form through the normal close
    ''' path.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        End


    End Sub


    ''' <summary>
    ''' The menu exit behaves the same as Button1.
    ''' </summary>
    Private Sub 終了XToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 終了XToolStripMenuItem.Click
        End
    End Sub
    ''' <summary>
    ''' Derives the period start from the end month and CB1's choice. Index 13 means no lower bound,
    ''' 12 means a 24-month span, and 0 to 11 mean a span of index+1 months ending at the end month.
    ''' </summary>
    Private Sub CB1Edit()
        ' No lower bound: the start is fixed at January 1900 and the start labels are hidden, with
        ' their old text left in place.
        If CB1.SelectedIndex = 13 Then
            lbFromY.Visible = False
            Label2.Visible = False
            lbFromM.Visible = False
            Label3.Text = "　～"
            ConsoleData.DispFromY = 1900
            ConsoleData.DispFromM = 1
        Else
            lbFromY.Visible = True
            Label2.Visible = True
            lbFromM.Visible = True
            Label3.Text = "月～"
            ' Subtracting up to 11 from a month in 1 to 12 can drop below 1 at most once, so one
            ' wrap is enough. Example: end month March with index 5 gives -2, which wraps to
            ' October of the previous year, six months inclusive.
            If CB1.SelectedIndex <> 12 Then
                ConsoleData.DispFromM = ConsoleData.DispToM - CB1.SelectedIndex
                ConsoleData.DispFromY = ConsoleData.DispToY
                If ConsoleData.DispFromM < 1 Then
                    ConsoleData.DispFromM = ConsoleData.DispFromM + 12
                    ConsoleData.DispFromY = ConsoleData.DispFromY - 1
                End If
                lbFromY.Text = ConsoleData.DispFromY.ToString
                lbFromM.Text = ConsoleData.DispFromM.ToString
            Else
                ' 24-month span: end May 2024 gives 5-23=-18, plus 24 is June, in 2022. An end
                ' month of December takes the other branch and starts at January of the previous
                ' year. Both cases cover 24 months inclusive.
                ConsoleData.DispFromM = ConsoleData.DispToM - 23
                If ConsoleData.DispToM <> 12 Then
                    ConsoleData.DispFromM = ConsoleData.DispFromM + 24
                    ConsoleData.DispFromY = ConsoleData.DispToY - 2
                Else
                    ConsoleData.DispFromM = 1
                    ConsoleData.DispFromY = ConsoleData.DispToY - 1
                End If
                lbFromY.Text = ConsoleData.DispFromY.ToString
                lbFromM.Text = ConsoleData.DispFromM.ToString
            End If
        End If
    End Sub
End Class
