Imports System.IO
Imports System.Configuration
Imports System.Text
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Win32
Imports System.Net.Sockets
Imports System.Security.Permissions
Imports System.Security.AccessControl


Module rnmAgentThread
    ''' <summary>
    ''' Work happens only while the RegErrEnd value under RegKey is empty. Once SendServer records a
    ''' failed send by writing "1" there, every later call returns at once and does nothing while
    ''' that value stays non-empty.
    ''' </summary>
    Public Sub AgentThread()
        'サーバーエラーの時、サーバーに飛ばさずローカルに落とす。

        If RegAccess7.GetReg(RegKey, RegErrEnd) = "" Then
            ' A missing mode value is treated as "Local" and written back, so the next call reads
            ' an explicit mode.
            ClientData.RegWk = RegAccess7.GetReg(RegKey, RegMode)
            If ClientData.RegWk = "" Then
                AData.Mode = "Local"
                RegAccess7.SetReg(RegKey, RegMode, AData.Mode)
            Else
                AData.Mode = ClientData.RegWk
            End If
            ' "Online" sends. "Offline" is switched back to "Online" and retried. "Local" leaves
            ' the work file untouched. Any other stored text is reset to "Local".
            Select Case AData.Mode
                Case "Online"
                    SendServer()
                    Exit Sub
                Case "Offline"
                    AData.Mode = "Online"
                    RegAccess7.SetReg(RegKey, RegMode, AData.Mode)
                    SendServer()
                    Exit Sub
                Case "Local"
                    '処理なし
                Case Else
                    AData.Mode = "Local"
                    RegAccess7.SetReg(RegKey, RegMode, AData.Mode)
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Reads every line of the file at AData.WkPath into AData.SendArray, sends the lines one by
    ''' one in file order, and deletes the file only after all of them succeed. A missing file or
    ''' any other exception is swallowed by the outer Catch, so the call just returns.
    ''' </summary>
    Private Sub SendServer()
        Dim i As Integer
        Dim j As Integer
        Try
            AData.SendArrayCount = 0
            'ファイルを開く
            Using parser As TextFieldParser = New TextFieldParser(AData.WkPath)
                parser.TextFieldType = FieldType.Delimited '区切り文字形式
                parser.SetDelimiters(vbTab)                'タブで区切る
                ' データの終端まで繰り返す
                While parser.EndOfData = False
                    ' SendArray is used from index 1, and slot 0 stays unused. For example, a
                    ' three-line file leaves SendArray(1) to SendArray(3) filled and
                    ' SendArrayCount at 3.
                    AData.SendArrayCount = AData.SendArrayCount + 1
                    If AData.SendArrayCount = 1 Then
                        ReDim AData.SendArray(1)
                    Else
                        ReDim Preserve AData.SendArray(AData.SendArrayCount)
                    End If
                    ' ReadLine returns the raw line without splitting it on the tab delimiter, so
                    ' each whole line is one record to send.
                    AData.SendArray(AData.SendArrayCount) = parser.ReadLine
                End While
            End Using
            If AData.SendArrayCount > 0 Then
                For i = 1 To AData.SendArrayCount
                    ' Empty entries are neither sent nor counted as failures.
                    If AData.SendArray(i) <> "" Then
                        If Send(i) = True Then
                        Else
                            'ファイル削除
                            Try
                                File.Delete(AData.WkPath)
                            Catch ex As Exception
                            End Try
                            For j = i To AData.SendArrayCount
                                My.Computer.FileSystem.WriteAllText( _
                                  AData.WkPath, AData.SendArray(j) + vbCrLf, True)
                            Next
                            ' RegErrEnd "1" makes AgentThread skip all work. Mode "Offline" makes
                            ' it switch to "Online" and retry on the next call that does run.
                            RegAccess7.SetReg(RegKey, RegErrEnd, "1")
                            RegAccess7.SetReg(RegKey, RegErrTime, Now().ToString)
                            RegAccess7.SetReg(RegKey, RegMode, "Offline")
                            Exit Sub
                        End If
                    End If
                Next
                'ファイル削除
                Try
                    ' Every line was sent, so the work file is removed. Delete errors are ignored.
                    File.Delete(AData.WkPath)
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Each line uses its own TCP connection. The line is written as UTF-8 with no terminator
    ''' added. The result is True only if the whole decoded reply equals "OK" exactly.
    ''' </summary>
    Private Function Send(ByVal i As Integer) As Boolean
        Dim SendStr As String
        Dim res As Boolean
        Dim resMsg As String
        res = True
        Dim tcp As New TcpClient
        Try
            SendStr = AData.SendArray(i)
            tcp.Connect(AData.IP, AData.PortNo)
            Dim ns As NetworkStream = tcp.GetStream()
            Dim sendEncoding As Encoding = Encoding.UTF8
            Dim sendBytes As Byte() = sendEncoding.GetBytes(SendStr)
            ns.Write(sendBytes, 0, sendBytes.Length)
            ns.Flush()
            Dim ms As New MemoryStream()
            ' A VB array bound is the upper index, so this buffer holds 4097 bytes.
            Dim resBytes As Byte() = New Byte(4096) {}
            Do
                Dim resSize As Integer = ns.Read(resBytes, 0, resBytes.Length)
                ' A zero-byte read means the server closed the connection without replying, which
                ' counts as failure.
                If resSize = 0 Then
                    res = False
                    tcp.Close()
                    Return res
                End If
                ms.Write(resBytes, 0, resSize)
            Loop While ns.DataAvailable
            resMsg = sendEncoding.GetString(ms.ToArray())
            ms.Close()
            If resMsg <> "OK" Then
                res = False
            End If
            ns.Close()
            tcp.Close()
        Catch
            res = False
            tcp.Close()
        End Try
        Return res
    End Function
End Module
