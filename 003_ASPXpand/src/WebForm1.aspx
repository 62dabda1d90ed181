<%@ Page Language="C#" AutoEventWireup="false" Inherits="ASPXpand.frmChild" %>
<html>
<head><title>Child</title></head>
<body>
<form id="Form1" method="post" runat="server">
<p>Child</p>
<asp:Button ID="cmdChild1" runat="server" Text="Close" /><br />
<asp:Button ID="cmdChild2" runat="server" Text="Close with a message" /><br />
<asp:Button ID="cmdChild3" runat="server" Text="Close and change the opener" />
</form>
</body>
</html>
