''' <summary>
''' Lets the user set the server's listening port, which is stored in the registry. On load it shows
''' the saved port, or on first run it saves a default of 49700 and prepares the database path.
''' Button2 checks the entered value, saves it and ends the program.
''' </summary>
Public Class frmServerInit

    Dim SetFlag As Boolean
    Dim Port As String

    Private Sub frmServerInit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ServerData.RegWk = RegAccess7.GetReg(RegKey, RegPort)
        ' An empty value means no port is saved yet, and only this first-run branch sets the
        ' database paths.
        If ServerData.RegWk = "" Then
            txtPort.Text = "49700"
            RegAccess7.SetReg(RegKey, RegPort, "49700")
            ' DBパス
            ServerData.DBPath = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\" & "RenameWatcher"
            ' フルパス
            ServerData.DBFullPath = ServerData.DBPath & "\" & "rnmDatabase.rnm"
            ' Windows7 UACエラー対策
            RegAccess7.AccessRightChange(ServerData.DBFullPath)
            Exit Sub
        Else
            Port = ServerData.RegWk
            txtPort.Text = ServerData.RegWk
        End If
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' IsNumeric accepts "1.5", which TryParse below still rejects.
        If txtPort.Text = "" Or IsNumeric(txtPort.Text) = False Then
            MsgBox("ポート番号の指定が正しくありません。", , "rnmServerInit")
            Exit Sub
        End If
        Port = txtPort.Text
        Dim PortNo As Integer
        If Not Integer.TryParse(Port, PortNo) Then
            MsgBox("ポート番号の指定が正しくありません。", , "rnmServerInit")
            Exit Sub
        End If
        ' "70000" parses but fails this range, so the range message is shown.
        If PortNo >= 1 And PortNo <= 65535 Then
            ' End stops the application as soon as the port is saved.
            RegAccess7.SetReg(RegKey, RegPort, Port)
            End
        Else
            MsgBox("ポート番号の範囲が正しくありません。", , "rnmServerInit")
            Exit Sub
        End If
    End Sub
End Class
