<%@ Page Language="C#" AutoEventWireup="true" Inherits="ASPXpandSharp.WebForm1" %>
<html>
<head><title>Letters only</title></head>
<body>
<form id="form1" runat="server">
<p>Letters only</p>
<p><asp:TextBox ID="TextBox1" runat="server" OnTextChanged="TextBox1_TextChanged" /></p>
</form>
</body>
</html>
