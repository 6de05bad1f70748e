Imports System.Data.SqlClient
Imports ToolsFun

Namespace Global.DB.BaseSql.DAT
    ''' <summary>
    ''' Rejection records (actReject) of a document.
    ''' </summary>
    Public Class actRejectData

        ''' <summary>
        ''' The rejection rows, with actRejectMemo, of the document with these keys; conn Nothing
        ''' reads on a new connection.
        ''' </summary>
        Public Shared Function GetRejectDataDT(ByVal conn As SqlConnection, _
            ByVal intAcmYear As Integer, ByVal intAcmNo As Integer, _
            ByVal intAcmNo1 As Integer, ByVal intAcmNo2 As Integer, _
            ByVal intAcpPayYear As Integer, ByVal intAcpPayNo As Integer, _
            ByVal intAcpPayNo1 As Integer) As DataTable
            Dim cmd As New SqlCommand( _
                " Select actRejectMemo From actReject " & vbCrLf & _
                "       Where acmYear=@acmYear And acmNo=@acmNo And acmNo1=@acmNo1 And acmNo2=@acmNo2 " & vbCrLf & _
                "         And acpPayYear=@acpPayYear And acpPayNo=@acpPayNo And acpPayNo1=@acpPayNo1 ", conn)
            With cmd.Parameters
                .AddWithValue("@acmYear", intAcmYear)
                .AddWithValue("@acmNo", intAcmNo)
                .AddWithValue("@acmNo1", intAcmNo1)
                .AddWithValue("@acmNo2", intAcmNo2)
                .AddWithValue("@acpPayYear", intAcpPayYear)
                .AddWithValue("@acpPayNo", intAcpPayNo)
                .AddWithValue("@acpPayNo1", intAcpPayNo1)
            End With
            Return MsDbFun.GetDbTable(cmd, Nothing, Nothing, -1)
        End Function
    End Class
End Namespace
