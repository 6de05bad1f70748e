<%@ Page Language="C#" AutoEventWireup="false" CodeBehind="FrmActDataProxy.aspx.vb" Inherits="UI.Comm.Web.FrmActDataProxy" %>
<!DOCTYPE html>
<html>
<head><title>FrmActDataProxy</title></head>
<body>
    <form id="form1" runat="server"></form>
</body>
</html>
