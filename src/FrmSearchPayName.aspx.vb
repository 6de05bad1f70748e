' Searches the actPayName table for distinct pay name, bank and depositor rows and shows them in a
' paged DataGrid. LoadData builds filters and parameters from the same five text boxes, skipping
' empty ones. The search button and page changes set CurrentPageIndex before calling LoadData,
' which rebinds the whole result. The grid stays empty until a search.
Imports System.Data.SqlClient
Imports ToolsFun

Partial Class FrmSearchPayName
    Inherits System.Web.UI.Page


    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    End Sub

    Private Sub LoadData()
        Dim sqlText As String
        ' "Where 1=1" lets each optional filter start with "And" whether or not earlier ones were
        ' added.
        sqlText = " Select Distinct acnPayName, acnBankNo, acnBankName " & vbCrLf & _
                  "       , acnDepositor, acnDepositorNo " & vbCrLf & _
                  "       From actPayName Where 1=1  " & vbCrLf
        ' The box is compared with "" only, so text of just spaces still adds a filter.
        If Me.TBacnBank.Text <> "" Then
            sqlText += " And acnBankName Like @parAcnBankName "
        End If
        If Me.TBacnBankNo.Text <> "" Then
            sqlText += " And acnBankNo Like @parAcnBankNo "
        End If
        If Me.TBacnDepositor.Text <> "" Then
            sqlText += " And acnDepositor Like @parAcnDepositor "
        End If
        If Me.TBacnDepositorNo.Text <> "" Then
            sqlText += " And acnDepositorNo Like @parAcnDepositorNo "
        End If
        If Me.TBacnPayName.Text <> "" Then
            sqlText += " And acnPayName Like @parAcnPayName "
        End If

        Dim cmd = New SqlCommand With
            {
            .CommandText = sqlText, .CommandType = CommandType.Text, .Connection = MsDbFun.NewConn(Nothing, Nothing)
            }
        With cmd.Parameters
            ' Each parameter is added under the same non-empty test as its placeholder in the
            ' query text; a placeholder without a parameter makes the query fail.
            If Me.TBacnBank.Text <> "" Then
                .Add(New SqlParameter("@parAcnBankName", Me.TBacnBank.Text))
            End If
            If Me.TBacnBankNo.Text <> "" Then
                .Add(New SqlParameter("@parAcnBankNo", Me.TBacnBankNo.Text))
            End If
            If Me.TBacnDepositor.Text <> "" Then
                .Add(New SqlParameter("@parAcnDepositor", Me.TBacnDepositor.Text))
            End If
            If Me.TBacnDepositorNo.Text <> "" Then
                .Add(New SqlParameter("@parAcnDepositorNo", Me.TBacnDepositorNo.Text))
            End If
            If Me.TBacnPayName.Text <> "" Then
                ' Only the pay name gets a trailing "%", making it a prefix match; e.g. "ABC"
                ' finds "ABC Ltd". Other fields match exactly unless the user types wildcards.
                .Add(New SqlParameter("@parAcnPayName", Me.TBacnPayName.Text & "%"))
            End If
        End With
        Dim dt As DataTable = MsDbFun.GetDbTable(cmd, Nothing, Nothing, -1)
        Me.DataGrid1.DataSource = dt
        Me.DataGrid1.DataBind()
    End Sub

    Protected Sub BtnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnShow.Click
        ' Starts a new search on the first page, so fewer rows cannot leave the grid past its last
        ' page.
        Me.DataGrid1.CurrentPageIndex = 0
        Call LoadData()
    End Sub

    Private Sub DataGrid1_PageIndexChanged(source As Object, e As System.Web.UI.WebControls.DataGridPageChangedEventArgs) Handles DataGrid1.PageIndexChanged
        ' The index is set before LoadData rebinds, because DataBind shows the page
        ' CurrentPageIndex names.
        Me.DataGrid1.CurrentPageIndex = e.NewPageIndex
        Call LoadData()
    End Sub

    Protected Sub DataGrid1_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles DataGrid1.SelectedIndexChanged

    End Sub
End Class
