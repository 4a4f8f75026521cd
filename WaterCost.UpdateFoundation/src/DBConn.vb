' Opens database connections for the updater: one to a password-protected Access file through the
' Jet 4.0 OLE DB provider, one to the local SQL Server foundation database. Each function returns
' an already open connection, or Nothing when opening fails, so callers must test for Nothing and
' close what they receive.
Imports System.Data.OleDb
Imports System.Data.SqlClient

Public Class DBConn

    ''' <summary>
    ''' A failure shows the provider's error text in a message box before returning Nothing, so this
    ''' call needs a context where UI can be shown.
    ''' </summary>
    Shared Function GetAccessConn(ByVal fileName As String, ByVal password As String) As OleDbConnection

        Dim connected As Boolean
        Dim connstring As String = String.Format("Jet OLEDB:Database Password={0}; Data Source={1}; Provider=Microsoft.Jet.OLEDB.4.0;", password, fileName)
        Dim conn As OleDbConnection = New OleDbConnection(connstring)
        Try
            conn.Open()
            connected = True
        Catch ex As Exception
            connected = False
            MessageBox.Show("运行错误1　　" & ex.Message)
        End Try
        If connected = True Then Return conn
        Return Nothing
    End Function

    Shared Function GetFoundationCnn(ByVal sqlUser As String, ByVal sqlPW As String) As SqlConnection
        '连接SQLSERVER数据库的相关信息
        Dim strCnn As String
        '判断数据库服务是否已启动，PC机端
        Try
            ' The service on this machine, the server "." that the connection below names. Any
            ' failure to reach or start the service is ignored, and the connection is still attempted.
            Dim svc As New System.ServiceProcess.ServiceController("MSSQLSERVER")
            If svc.Status <> ServiceProcess.ServiceControllerStatus.Running Then
                svc.Start()
                ' A fixed three-second wait gives the service time to come up; no status check
                ' follows it.
                Threading.Thread.Sleep(3000)
            End If
        Catch
        End Try

        ' A Nothing or empty user selects Windows integrated security and ignores sqlPW; any other
        ' value logs in with the SQL user and password.
        If sqlUser Is Nothing OrElse sqlUser.Length = 0 Then
            strCnn = String.Format("Server={0}; Database={1}; Integrated Security=SSPI; Pooling=false; Timeout = 36000", ".", Frmc.ConstVal.FoundationDBName)
        Else
            ' Pooling=false makes each Close end the physical connection; Timeout 36000 is the
            ' connect timeout in seconds, that is ten hours.
            strCnn = String.Format("Server={0}; Database={1}; User Id={2}; Password={3}; Pooling=false; Timeout = 36000", ".", Frmc.ConstVal.FoundationDBName, sqlUser, sqlPW)

        End If
        '   使用数据库连接


        Dim sqlDB As New SqlConnection(strCnn)

        Dim connected As Boolean
        Try
            sqlDB.Open()
            connected = True
        Catch ex As Exception
            ' Unlike GetAccessConn, failure here is silent and only shows as the Nothing result.
            connected = False
        End Try

        If connected Then
            Return sqlDB
        Else
            sqlDB.Close()
            Return Nothing
        End If
    End Function
End Class
