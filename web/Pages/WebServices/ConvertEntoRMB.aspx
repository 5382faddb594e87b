<%@ Page Language="C#" AutoEventWireup="true" Inherits="MyRouting.Pages.WebServices.ConvertEntoRMB" %>
<!DOCTYPE html>
<html>
<head><title>Yen to RMB</title></head>
<body>
    <form id="form1" runat="server">
        <p>Yen: <asp:TextBox ID="TextBox1" runat="server" /></p>
        <p>RMB: <asp:TextBox ID="TextBox2" runat="server" /></p>
        <p><asp:Button ID="Convert" runat="server" Text="Convert" OnClick="Convert_Click" /></p>
        <p><asp:HyperLink ID="HyperLink1" runat="server" NavigateUrl="~/">Home</asp:HyperLink></p>
    </form>
</body>
</html>
