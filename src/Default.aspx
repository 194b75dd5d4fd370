<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="Default.aspx.vb" Inherits="WebApplication1._Default" %>

<!DOCTYPE html>
<html>
<head runat="server">
    <title>Colorbox links</title>
    <link rel="stylesheet" href="node_modules/jquery-colorbox/example1/colorbox.css" />
    <script type="text/javascript" src="node_modules/jquery/dist/jquery.min.js"></script>
    <script type="text/javascript" src="node_modules/jquery-colorbox/jquery.colorbox-min.js"></script>
    <script type="text/javascript">
        // Called by the links' onClosed option: posts the page back as cmdMyButton.
        function DoIt() { __doPostBack('cmdMyButton', ''); }
    </script>
</head>
<body>
    <form id="form1" runat="server">
        <asp:Literal ID="ltlEdit" runat="server" /><br />
        <asp:Literal ID="ltlNumber2" runat="server" /><br />
        <asp:Literal ID="ltlAutoClose" runat="server" /><br />
        <asp:Button ID="cmdMyButton" runat="server" Text="My Button" />
        <asp:TextBox ID="txtNeededForDoPostBack" runat="server" AutoPostBack="true" />
        <asp:Button ID="cmdAutoClick" runat="server" Text="Auto Click" />
    </form>
</body>
</html>
