<%@ Page Language="vb" AutoEventWireup="false" Codebehind="PagedListPageVariant.aspx.vb" Inherits="PagedRepeater.PagedListPageVariant" %>
<html>
<head><title>PagedListPageVariant</title></head>
<body>
    <form id="Form1" method="post" runat="server">
        <asp:Label id="Label1" runat="server" AssociatedControlID="dropPageSize">Page size</asp:Label>
        <asp:DropDownList id="dropPageSize" runat="server" AutoPostBack="True">
            <asp:ListItem>10</asp:ListItem>
            <asp:ListItem>20</asp:ListItem>
            <asp:ListItem>50</asp:ListItem>
        </asp:DropDownList>
        <asp:DataList id="DataList1" runat="server">
            <ItemTemplate><%# DataBinder.Eval(Container.DataItem, "CustomerID") %> <%# DataBinder.Eval(Container.DataItem, "CompanyName") %><br /></ItemTemplate>
        </asp:DataList>
        <asp:Button id="btnFirst" runat="server" Text="First" CommandName="first" OnCommand="Navigation_Command" />
        <asp:Button id="btnPrevious" runat="server" Text="Previous" CommandName="prev" OnCommand="Navigation_Command" />
        <asp:Button id="btnNext" runat="server" Text="Next" CommandName="next" OnCommand="Navigation_Command" />
        <asp:Button id="btnLast" runat="server" Text="Last" CommandName="last" OnCommand="Navigation_Command" />
    </form>
</body>
</html>
