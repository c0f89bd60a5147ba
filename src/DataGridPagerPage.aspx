<%@ Page Language="vb" AutoEventWireup="false" Codebehind="DataGridPagerPage.aspx.vb" Inherits="PagedRepeater.DataGridPagerPage" %>
<html>
<head><title>DataGridPagerPage</title></head>
<body>
    <form id="Form1" method="post" runat="server">
        <asp:Button id="btnFirst" runat="server" Text="First" CommandName="first" OnCommand="Navigation_Command" />
        <asp:Button id="btnPrevious" runat="server" Text="Previous" CommandName="prev" OnCommand="Navigation_Command" />
        <asp:DropDownList id="dropPages" runat="server" AutoPostBack="True" />
        <asp:Label id="Label1" runat="server">of</asp:Label>
        <asp:TextBox id="txtPages" runat="server" ReadOnly="True" Columns="3" />
        <asp:Button id="btnNext" runat="server" Text="Next" CommandName="next" OnCommand="Navigation_Command" />
        <asp:Button id="btnLast" runat="server" Text="Last" CommandName="last" OnCommand="Navigation_Command" />
        <asp:DataGrid id="DataGrid1" runat="server" AllowPaging="True" PageSize="10" />
    </form>
</body>
</html>
