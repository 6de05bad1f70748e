Imports System.Web

Namespace Global.ToolsFun
    ''' <summary>
    ''' Messages for the user of the current page.
    ''' </summary>
    Public Class WebMsgFun

        ''' <summary>
        ''' Writes a script alert of strMsg into the current response at once; callers end the
        ''' response right after it.
        ''' </summary>
        Public Shared Sub Show(ByVal strMsg As String)
            HttpContext.Current.Response.Write("<script type=""text/javascript"">alert(" & HttpUtility.JavaScriptStringEncode(strMsg, True) & ");</script>")
        End Sub
    End Class
End Namespace
