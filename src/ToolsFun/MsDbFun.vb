Imports System.Configuration
Imports System.Data.SqlClient

Namespace Global.ToolsFun
    ''' <summary>
    ''' SQL Server helper: connections on the connection strings of web.config, and queries read
    ''' into a DataTable.
    ''' </summary>
    Public Class MsDbFun

        ''' <summary>
        ''' A new, unopened connection on strConnStr, or when that is Nothing on the web.config
        ''' connection string named strConnName (Nothing: "ConnString").
        ''' </summary>
        Public Shared Function NewConn(ByVal strConnName As String, ByVal strConnStr As String) As SqlConnection
            Return New SqlConnection(If(strConnStr, ConfigurationManager.ConnectionStrings(If(strConnName, "ConnString")).ConnectionString))
        End Function

        Public Shared Function GetDbTable(ByVal strSQL As String) As DataTable
            Return GetDbTable(New SqlCommand(strSQL), Nothing, Nothing, -1)
        End Function

        ''' <summary>
        ''' Reads the rows of cmd. A command without a connection gets NewConn(strConnName,
        ''' strConnStr); intTimeout below 0 keeps the command's own timeout.
        ''' </summary>
        Public Shared Function GetDbTable(ByVal cmd As SqlCommand, ByVal strConnName As String, ByVal strConnStr As String, ByVal intTimeout As Integer) As DataTable
            If cmd.Connection Is Nothing Then cmd.Connection = NewConn(strConnName, strConnStr)
            If intTimeout >= 0 Then cmd.CommandTimeout = intTimeout
            Dim dt As New DataTable
            Using da As New SqlDataAdapter(cmd)
                da.Fill(dt)    ' Fill opens a closed connection and closes it again
            End Using
            Return dt
        End Function
    End Class
End Namespace
