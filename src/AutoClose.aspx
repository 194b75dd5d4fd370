<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="AutoClose.aspx.vb" Inherits="WebApplication1.AutoClose" %>

<!DOCTYPE html>
<html>
<head runat="server">
    <title>Auto close</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:Button ID="cmdAutoClose" runat="server" Text="Close" />
    </form>
</body>
</html>
