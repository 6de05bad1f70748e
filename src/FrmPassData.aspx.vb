' Shows the reject memo for one accounting record. Page_Load converts seven query-string values to
' integers, then ShowData passes them to actRejectData.GetRejectDataDT and puts the first row's
' actRejectMemo into TBPassMemo.
Imports System.Data
Imports System.Data.SqlClient
Imports ToolsFun
Imports DB.BaseSql.DAT

Public Class FrmPassData
    Inherits System.Web.UI.Page

    Private intAcmYear As Integer   '會計年度
    Private intAcmNo As Integer   '代收轉付文號
    Private intAcmNo1 As Integer = 0    '本文號
    Private intAcmNo2 As Integer = 0    '轉入文號
    Private intAcpPayYear As Integer = 0    '付款年度
    Private intAcpPayNo As Integer = 0  '所屬動支
    Private intAcpPayNo1 As Integer = 0  '所屬暫付

    Public objPassDT As DataTable   '用來回傳傳遞資料

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '參數取得
        intAcmYear = Request.QueryString("acmYear")
        ' The string-to-Integer conversion is implicit. A missing key (Nothing) gives 0, while
        ' non-numeric text throws.
        intAcmNo = Request.QueryString("acmNo")
        intAcmNo1 = Request.QueryString("acmNo1")
        intAcmNo2 = Request.QueryString("acmNo2")
        intAcpPayYear = Request.QueryString("acpPayYear")
        intAcpPayNo = Request.QueryString("acpPayNo")
        intAcpPayNo1 = Request.QueryString("acpPayNo1")


        Me.ShowData()
    End Sub

    Private Sub ShowData()
        '抓出退件資料
        Dim rejectDT As DataTable = _
        actRejectData.GetRejectDataDT(Nothing, _
        intAcmYear, intAcmNo, _
        intAcmNo1, intAcmNo2, _
        intAcpPayYear, intAcpPayNo, _
        intAcpPayNo1)
        ' With no reject row, the textbox keeps its markup value.
        If rejectDT.Rows.Count > 0 Then
            ' Appending "" turns a DBNull memo into empty text.
            Me.TBPassMemo.Text = rejectDT.Rows(0)("actRejectMemo") & ""

        End If
    End Sub


End Class
