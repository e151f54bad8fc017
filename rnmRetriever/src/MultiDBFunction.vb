''' <summary>
''' Open and close of the database for rnmRetriever's receive threads, which report an error
''' through ErrCode only (0 on success).
''' </summary>
Module MultiDBFunction

    Public Function DBOpen1(ByRef cn As OleDbConnection, ByVal DBName As String, ByVal DBPath As String, ByVal SNo As String, ByRef ErrCode As Integer) As Boolean
        ErrCode = 0
        Try
            DBFunctionRnmR.Connect(cn, DBPath)
            Return True
        Catch ex As Exception
            ErrCode = 1
            Return False
        End Try
    End Function

    Public Function DBClose1(ByRef cn As OleDbConnection, ByVal SNo As String, ByRef ErrCode As Integer) As Boolean
        ErrCode = 0
        Try
            cn.Close()
            Return True
        Catch ex As Exception
            ErrCode = 1
            Return False
        End Try
    End Function
End Module
