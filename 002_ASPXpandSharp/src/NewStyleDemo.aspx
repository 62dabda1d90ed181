<%@ Page Language="C#" AutoEventWireup="false" Inherits="ASPXpandSharp.NewStyleDemo" %>
<html>
<head><title>New Style Demo</title></head>
<body>
<form id="Form1" runat="server">
<p>New Style Demo <asp:Image ID="imgDef1" runat="server" /></p>
<asp:Panel ID="Panel1" runat="server">
<p><asp:Label ID="Label1" runat="server" Text="Text:" /> <asp:TextBox ID="TextBox1" runat="server" /></p>
<asp:Button ID="Button1" runat="server" Text="Set Homepage" />
<asp:Button ID="Button2" runat="server" Text="Add To Favorites" />
<asp:Button ID="Button3" runat="server" Text="Set Page Title" />
<asp:Button ID="Button4" runat="server" Text="Show In Status Bar" />
<asp:Button ID="Button5" runat="server" Text="Submit" />
</asp:Panel>
<asp:Panel ID="Panel2" runat="server">
<p><asp:Label ID="Label2" runat="server" Text="Name" /> <asp:TextBox ID="txtv1" runat="server" /></p>
<p><asp:Label ID="Label3" runat="server" Text="Colour" />
<asp:DropDownList ID="ddlv2" runat="server">
<asp:ListItem>Red</asp:ListItem>
<asp:ListItem>Green</asp:ListItem>
<asp:ListItem>Blue</asp:ListItem>
</asp:DropDownList></p>
<p><asp:Label ID="Label4" runat="server" Text="Note" /> <asp:TextBox ID="txtv3" runat="server" /></p>
<asp:Button ID="Button7" runat="server" Text="Open Modal Form" />
<asp:Button ID="btnTestForScript" runat="server" Text="Test For Script" />
</asp:Panel>
<asp:Panel ID="Panel3" runat="server"><asp:Image ID="imgDLNow" runat="server" /></asp:Panel>
</form>
</body>
</html>
