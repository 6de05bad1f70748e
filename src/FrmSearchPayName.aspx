<%@ Page Language="C#" AutoEventWireup="false" CodeBehind="FrmSearchPayName.aspx.vb" Inherits="UI.Comm.Web.FrmSearchPayName" %>
<!DOCTYPE html>
<html>
<head><title>FrmSearchPayName</title></head>
<body>
    <form id="form1" runat="server">
        受款人 <asp:TextBox ID="TBacnPayName" runat="server" />
        銀行代號 <asp:TextBox ID="TBacnBankNo" runat="server" />
        銀行名稱 <asp:TextBox ID="TBacnBank" runat="server" />
        存款人 <asp:TextBox ID="TBacnDepositor" runat="server" />
        存款帳號 <asp:TextBox ID="TBacnDepositorNo" runat="server" />
        <asp:Button ID="BtnShow" runat="server" Text="查詢" />
        <asp:DataGrid ID="DataGrid1" runat="server" AllowPaging="true" />
    </form>
</body>
</html>
