' Sends the browser to the menu page that can show one accounting record, picked from the record's
' kind and the query-string numbers. Page_Load reads the parameters into the fields, then
' GetActDataStatus looks up the record's kind code. It maps that code and the numbers to a
' bracketed menu-alias phrase and looks for a matching sysMenuBase row, which the mod flag can
' narrow further. It then redirects to that row's URL, with GetAllParamsTxt appended. If the
' record or the menu is not found, it shows a message and ends the response.
Imports System.Data
Imports System.Data.SqlClient
Imports ToolsFun
Imports ToolsFun.Phrase

Public Class FrmActDataProxy
    Inherits System.Web.UI.Page

    '取得頁面參數
    Private strDefAcmWordNum As String
    Private intDefYear As Integer
    Private intDefAcmNo As Integer
    Private intDefAcmNo1 As Integer = 0
    Private intDefAcmNo2 As Integer = 0
    Private intDefAcpPayYear As Integer
    Private intDefAcpPayNo As Integer
    Private intDefAcpPayNo1 As Integer
    Private strDefModFlag As String     '修改旗號

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        '參數取得
        strDefAcmWordNum = Request.QueryString("acmWordNum")
        ' Appending "" turns a missing key (Nothing) into an empty string, and Val of "" is 0, so
        ' an absent parameter becomes 0. Val also reads only the leading digits, so "12abc" gives
        ' 12.
        intDefAcmNo1 = Val(Request.QueryString("acmno1") & "")
        intDefAcpPayNo = Val(Request.QueryString("acppayno") & "")
        intDefAcpPayNo1 = Val(Request.QueryString("acppayno1") & "")
        strDefModFlag = Request.QueryString("mod") & "" '修改旗號

        ' Without a word number there is nothing to look up, so the response ends before any query
        ' runs.
        If strDefAcmWordNum & "" = "" Then Response.End()  '強制跳出
        GetActDataStatus()
    End Sub

    ''' <summary>
    ''' The text starts with "&amp;" so it can follow the "?menuid=" part built in GetActDataStatus.
    ''' It reads the fields as they are at call time, so it must run after Page_Load has filled
    ''' them.
    ''' </summary>
    Private Function GetAllParamsTxt() As String
        Return "&acmYear=" & intDefYear & "&acmWordNum=" & strDefAcmWordNum _
        & "&acmNo=" & intDefAcmNo & "&acmNo1=" & intDefAcmNo1 _
        & "&acpPayYear=" & intDefAcpPayYear & "&acpPayNo=" & intDefAcpPayNo & "&acpPayNo1=" & intDefAcpPayNo1
    End Function

    Private Sub GetActDataStatus()
        Dim strSQL As String
        ' The word number is matched against the top word number, else the source word number,
        ' else the record's own. The kind code from actMain1 wins over actMain's. A missing
        ' actMain1 row counts as acmNo1 0, so acmNo1=0 selects the main record alone. Replace
        ' doubles any single quote so the value stays inside the SQL literal.
        strSQL = _
            " Select Top 1 IsNull(M1.acmKidNum, M.acmKidNum) As acmKidNum From actMain M " & vbCrLf & _
            "           Left Join actMain1 M1 On M.acmYear=M1.acmYear And M.acmNo =M1.acmNo " & vbCrLf & _
            "       Where IsNull(IsNull(acmTopWordNum, acmSourWordNum), acmWordNum) ='" & Replace(strDefAcmWordNum, "'", "''") & "'" _
               & vbCrLf & "               And IsNull(M1.acmNo1,0)=" & intDefAcmNo1
        Dim strPhrase As String
        Dim dt As DataTable = MsDbFun.GetDbTable(strSQL)
        If dt.Rows.Count > 0 Then
            ' The branches are tried in priority order: pay-no1, then pay-no, then acmNo1, then
            ' the plain request. For example, acppayno=5 with acppayno1=3 takes this first branch.
            ' Both sides go through LCase, so kind codes match case-insensitively, and a null kind
            ' becomes "" and falls into the first group.
            If intDefAcpPayNo1 > 0 Then
                Select Case LCase(dt.Rows(0)("acmKidNum") & "")
                    Case "", LCase("Prod"), LCase("Case"), LCase("TCase")
                        strPhrase = "{動支暫付核銷}"
                    Case LCase("Other"), LCase("TOther")
                        strPhrase = "{其他費用暫付核銷}"
                    Case LCase("Case1")
                        strPhrase = "{分局大額簽文暫付核銷}"
                End Select
            ElseIf intDefAcpPayNo > 0 Then
                Select Case LCase(dt.Rows(0)("acmKidNum") & "")
                    Case "", LCase("Prod"), LCase("Case"), LCase("TCase")
                        strPhrase = "{動支簽證核銷}"
                    Case LCase("Other"), LCase("TOther")
                        strPhrase = "{其他費用核銷}"
                    Case LCase("Case1")
                        strPhrase = "{分局大額簽文核銷}"
                    ' Trl1 has a phrase only in the pay-no branch. In the other branches it leaves
                    ' strPhrase unset.
                    Case LCase("Trl1")
                        strPhrase = "{國內旅費結報作業}"
                End Select
            ElseIf intDefAcmNo1 > 0 Then
                Select Case LCase(dt.Rows(0)("acmKidNum") & "")
                    Case "", LCase("Prod"), LCase("Case"), LCase("TCase")
                        strPhrase = "{動支簽證再簽請示}"
                    Case LCase("Case1")
                        strPhrase = "{分局大額再簽請示}"
                End Select
            Else
                Select Case LCase(dt.Rows(0)("acmKidNum") & "")
                    Case "", LCase("Prod"), LCase("Case"), LCase("TCase")
                        strPhrase = "{動支簽證請示}"
                    Case LCase("Case1")
                        strPhrase = "{分局大額簽文請示}"
                End Select
            End If
            Dim strWhere As String = ""
            ' Flags "2", "3" and "5" also require a role tag in the alias. Any other flag value
            ' adds no filter.
            Select Case strDefModFlag
                Case "2"
                    strWhere = " And mnuAlias Like '%{會計}%'"
                Case "3"
                    strWhere = " And mnuAlias Like '%{秘書}%'"
                Case "5"
                    strWhere = " And mnuAlias Like '%{單位}%'"
            End Select

            strSQL = " Select Top 1 PK_MnuNo, mnuUrl From sysMenuBase Where mnuAlias Like '%" & strPhrase & "%'" & strWhere

            Dim strUrl As String
            dt = MsDbFun.GetDbTable(strSQL)
            ' A kind not listed in the chosen branch leaves strPhrase as Nothing, which VB treats
            ' as equal to "". That makes the '%%' pattern above match every menu row, so this
            ' check stops that result from being used.
            If strPhrase <> "" AndAlso dt.Rows.Count > 0 Then
                strUrl = "../" & dt.Rows(0)("mnuUrl") & "?menuid=" & dt.Rows(0)("PK_MnuNo") & Me.GetAllParamsTxt
            End If
            ' strUrl stays Nothing when no menu was chosen, and Nothing compares equal to "", so
            ' control goes to the message branch.
            If strUrl <> "" Then
                Response.Redirect(strUrl)
            Else
                WebMsgFun.Show("找不到單元可顯示該筆資料。")
                Response.End()  '強制跳出
            End If
        Else
            ' Reached when no actMain record matches the word number and acmNo1.
            WebMsgFun.Show("無法找到該筆資料，已被過濾掉。")
            Response.End()
        End If
    End Sub


End Class
