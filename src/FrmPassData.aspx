<%@ Page Language="C#" AutoEventWireup="false" CodeBehind="FrmPassData.aspx.vb" Inherits="UI.Comm.Web.FrmPassData" %>
<!DOCTYPE html>
<html>
<head><title>FrmPassData</title></head>
<body>
    <form id="form1" runat="server">
        <asp:Label ID="LBPassDate" runat="server" Text="核准日期" />
        <asp:TextBox ID="TBPassDate" runat="server" /><br />
        <asp:Label ID="Label1" runat="server" Text="核准金額" />
        <asp:TextBox ID="TBPassMoney" runat="server" /><br />
        <asp:Label ID="Label2" runat="server" Text="退件說明" />
        <asp:TextBox ID="TBPassMemo" runat="server" TextMode="MultiLine" />
        <input id="BtnPassPhrase" type="button" runat="server" value="片語" />
    </form>
</body>
</html>
