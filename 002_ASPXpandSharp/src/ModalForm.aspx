<%@ Page Language="C#" AutoEventWireup="false" Inherits="ASPXpandSharp.ModalForm" %>
<html>
<head><title>Modal Form</title></head>
<body>
<form id="Form1" runat="server">
<p>Modal Form</p>
<p><asp:Label ID="Label2" runat="server" Text="Name" /> <asp:TextBox ID="v1" runat="server" /></p>
<p><asp:Label ID="Label3" runat="server" Text="Colour" /> <asp:TextBox ID="v2" runat="server" />
<asp:DropDownList ID="DropDownList1" runat="server">
<asp:ListItem>Red</asp:ListItem>
<asp:ListItem>Green</asp:ListItem>
<asp:ListItem>Blue</asp:ListItem>
</asp:DropDownList></p>
<p><asp:Label ID="Label4" runat="server" Text="Note" /> <asp:TextBox ID="v3" runat="server" /></p>
<p><asp:Button ID="Button1" runat="server" Text="Close" /></p>
</form>
</body>
</html>
