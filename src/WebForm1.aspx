<%@ Page Language="vb" AutoEventWireup="false" Codebehind="WebForm1.aspx.vb" Inherits="PagedRepeater.WebForm1" %>
<html>
<head><title>WebForm1</title></head>
<body>
    <form id="Form1" method="post" runat="server">
    </form>
</body>
</html>
