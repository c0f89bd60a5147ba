<%@ Page Language="vb" AutoEventWireup="false" Codebehind="WebForm2.aspx.vb" Inherits="PagedRepeater.WebForm2" %>
<html>
<head><title>WebForm2</title></head>
<body>
    <form id="Form1" method="post" runat="server">
        <asp:Button id="NavigationButton1" runat="server" Text="One" CommandName="one" OnCommand="Navigation_Command" />
        <asp:Button id="NavigationButton2" runat="server" Text="Two" CommandName="two" OnCommand="Navigation_Command" />
        <asp:Button id="NavigationButton3" runat="server" Text="Three" CommandName="three" OnCommand="Navigation_Command" />
    </form>
</body>
</html>
