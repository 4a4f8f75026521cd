Imports System.Data.OleDb
Imports System.Data.SqlClient

''' <summary>
''' 数据库访问：读取Access表，在SQL Server事务中执行命令
''' </summary>
Public Class SqlHelper

    ''' <summary>
    ''' The adapter opens a closed connection for the fill and closes it again, but leaves an
    ''' already open connection open; one result set fills the single table.
    ''' </summary>
    Public Shared Function GetTable(ByVal conn As OleDbConnection, ByVal sql As String) As DataTable
        Dim table As New DataTable
        Using adapter As New OleDbDataAdapter(sql, conn)
            adapter.Fill(table)
        End Using
        Return table
    End Function

    ''' <summary>
    ''' Every command runs on the transaction's own connection, inside that transaction.
    ''' </summary>
    Private Shared Function CreateCommand(ByVal tr As SqlTransaction, ByVal commandType As CommandType, ByVal commandText As String) As SqlCommand
        Dim cmd As New SqlCommand(commandText, tr.Connection, tr)
        cmd.CommandType = commandType
        Return cmd
    End Function

    Public Shared Function ExecuteDataset(ByVal tr As SqlTransaction, ByVal commandType As CommandType, ByVal commandText As String) As DataSet
        Dim ds As New DataSet
        ' The adapter wraps the transactional command, so the fill reads inside tr and sees its
        ' uncommitted changes, one table per result set.
        Using cmd As SqlCommand = CreateCommand(tr, commandType, commandText), adapter As New SqlDataAdapter(cmd)
            adapter.Fill(ds)
        End Using
        Return ds
    End Function

    Public Shared Function ExecuteScalar(ByVal tr As SqlTransaction, ByVal commandType As CommandType, ByVal commandText As String) As Object
        Using cmd As SqlCommand = CreateCommand(tr, commandType, commandText)
            ' Gives the first column of the first row, Nothing when no row comes back and DBNull
            ' for a SQL NULL.
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Shared Function ExecuteNonQuery(ByVal tr As SqlTransaction, ByVal commandType As CommandType, ByVal commandText As String) As Integer
        Using cmd As SqlCommand = CreateCommand(tr, commandType, commandText)
            ' Returns the affected row count; committing or rolling back tr is left to the caller.
            Return cmd.ExecuteNonQuery()
        End Using
    End Function
End Class
