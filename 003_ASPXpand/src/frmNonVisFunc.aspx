<%@ Page Language="C#" AutoEventWireup="false" Inherits="ASPXpand.frmNonVisFunc" %>
<html>
<head><title>Non-Visual Functions</title></head>
<body>
<form id="Form1" method="post" runat="server">
<p>Non-Visual Functions</p>
<asp:Label ID="lblNVF1" runat="server" Text="Count" /> <asp:TextBox ID="txtNVF1" runat="server" Text="0" /><br />
<asp:Label ID="lblNVF2" runat="server" Text="While the timer runs the page posts back and counts." /><br />
<asp:Button ID="cmdNVF1" runat="server" Text="Start Timer" />
<asp:Button ID="cmdDemo" runat="server" Text="Show Code" />
<asp:Button ID="cmdNVF2" runat="server" Text="Close" /><br />
<asp:Label ID="lblNVF3" runat="server" Text="Close shuts this window." />
</form>
</body>
</html>
