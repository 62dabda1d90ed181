<%@ Page Language="C#" AutoEventWireup="false" Inherits="ASPXpandSharp.frmNonVisFunc" %>
<html>
<head><title>Non-Visual Functions</title></head>
<body>
<form id="Form1" runat="server">
<p><asp:Label ID="lblNVF1" runat="server" Text="The timer posts the page back every 3 seconds." /></p>
<p><asp:Label ID="lblNVF2" runat="server" Text="Count:" /> <asp:TextBox ID="txtNVF1" runat="server" Text="0" /></p>
<p><asp:Button ID="cmdNVF1" runat="server" Text="Start Timer" /> <asp:Button ID="cmdNVF2" runat="server" Text="Close" /></p>
<p><asp:Label ID="lblNVF3" runat="server" Text="How it is done:" /> <asp:Button ID="cmdDemo" runat="server" Text="View Code" /></p>
</form>
</body>
</html>
