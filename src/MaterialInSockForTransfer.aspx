<%@ Page Language="C#" AutoEventWireup="false" Inherits="Inventory_MaterialInSockForTransfer" %>
<html>
<body>
<form id="form1" runat="server">
<asp:Label ID="msgResponse" runat="server" />
<table>
<tr><td>#</td><td><asp:Label ID="lh1" runat="server" /></td><td><asp:Label ID="lh2" runat="server" /></td><td><asp:Label ID="lh3" runat="server" /></td><td><asp:Label ID="lh4" runat="server" /></td></tr>
<asp:Label ID="tr1" runat="server" />
</table>
<asp:Label ID="resultRecord" runat="server" />
</form>
</body>
</html>
