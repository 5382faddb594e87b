<%@ Page Language="C#" AutoEventWireup="true" Inherits="MyRouting.Default" %>
<!DOCTYPE html>
<html>
<head><title>MyRouting</title></head>
<body>
    <form id="form1" runat="server">
        <p>Id: <asp:TextBox ID="id" runat="server" AutoPostBack="true" OnTextChanged="id_TextChanged" /></p>
        <p><asp:HyperLink ID="Bike" runat="server">Bike</asp:HyperLink>
            <asp:HyperLink ID="Car" runat="server">Car</asp:HyperLink></p>
        <p><asp:HyperLink ID="Teachers" runat="server" NavigateUrl="~/Teachers/Details.aspx">Teachers</asp:HyperLink>
            <asp:HyperLink ID="Students" runat="server" NavigateUrl="~/Students/Details.aspx">Students</asp:HyperLink>
            <asp:HyperLink ID="Test" runat="server" NavigateUrl="~/Hello">Test</asp:HyperLink></p>
        <p><asp:HyperLink ID="HyperLink1" runat="server" NavigateUrl="~/EntoRMB.asmx">Yen to RMB</asp:HyperLink>
            <asp:HyperLink ID="HyperLink2" runat="server" NavigateUrl="~/RMBtoEn.asmx">RMB to Yen</asp:HyperLink></p>
    </form>
</body>
</html>
