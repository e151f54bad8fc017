Public Class frmInit

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        If (txtIP.Text = "") Then
            MsgBox("IPアドレス又はホスト名の指定が正しくありません。", MsgBoxStyle.OkOnly, Titlex)
            Exit Sub
        End If
        IP = txtIP.Text

        Dim PortNo As Integer
        ' TryParse rejects text such as 80.5 or 1e3 that IsNumeric accepts, so only whole numbers
        ' within Integer range get past this check.
        If (txtPort.Text = "" Or IsNumeric(txtPort.Text) = False Or Integer.TryParse(txtPort.Text, PortNo) = False) Then
            MsgBox("ポート番号の指定が正しくありません。", MsgBoxStyle.OkOnly, Titlex)
            Exit Sub
        End If
        Port = txtPort.Text
        PortNo = Integer.Parse(Port)
        If (PortNo >= 1 And PortNo <= 65535) Then
        Else
            MsgBox("ポート番号の範囲が正しくありません。", MsgBoxStyle.OkOnly, Titlex)
            Exit Sub
        End If

        If (cmbMode.Text <> "Online" And cmbMode.Text <> "Offline") Then
            MsgBox("モードの指定が正しくありません。", MsgBoxStyle.OkOnly, Titlex)
            Exit Sub
        End If
        Mode = cmbMode.Text

        SetReg(RegKey, RegIP, IP)
        SetReg(RegKey, RegMode, Mode)
        SetReg(RegKey, RegPort, Port)

        SetFlag = True
        Me.Close()

    End Sub

    Private Sub frmInit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        If (SetFlag = False) Then
            SetReg(RegKey, RegMode, "Online")
            SetReg(RegKey, RegIP, "127.0.0.1")
            SetReg(RegKey, RegPort, "49700")
        End If
    End Sub

    Private Sub frmInit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        txtIP.Text = IP
        txtPort.Text = Port

        ' Local is accepted here even though Button2 saves only Online or Offline. Any other
        ' stored mode is replaced by Online, both in the combo box and in the shared Mode.
        If (Mode = "Online" Or Mode = "Offline" Or Mode = "Local") Then
            cmbMode.Text = Mode
        Else
            Mode = "Online"
            cmbMode.Text = Mode
        End If

    End Sub
End Class
