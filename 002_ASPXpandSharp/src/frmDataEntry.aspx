<%@ Page Language="C#" AutoEventWireup="false" Inherits="ASPXpandSharp.Form1" %>
<html>
<head><title>Data Entry</title></head>
<body>
<form id="Form1" runat="server">
<p><asp:Label ID="lblMsg" runat="server" Text="Enter your details" /></p>
<table>
<tr><td><asp:Label ID="lblDE1" runat="server" Text="First name" /></td><td><asp:TextBox ID="txtDE1" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblDE2" runat="server" Text="Last name" /></td><td><asp:TextBox ID="txtDE2" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblDE3" runat="server" Text="Phone" /></td><td><asp:TextBox ID="txtDE3" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblDE4" runat="server" Text="Date of birth" /></td><td><asp:TextBox ID="txtDE4" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblDE5" runat="server" Text="Message" /></td><td><asp:TextBox ID="txtDE5" runat="server" Width="300px" /></td></tr>
<tr><td><asp:Label ID="lblDE6" runat="server" Text="City" /></td><td><asp:TextBox ID="txtDE6" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblDE7" runat="server" Text="State" /></td><td><asp:DropDownList ID="cmbDE1" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblDE8" runat="server" Text="Zip code" /></td><td><asp:TextBox ID="txtDE7" runat="server" /></td></tr>
<tr><td><asp:Label ID="lblDE9" runat="server" Text="Country" /></td><td><asp:TextBox ID="txtDE8" runat="server" /> <asp:DropDownList ID="cmbDE2" runat="server" /></td></tr>
</table>
<p><asp:Button ID="cmdDE1" runat="server" Text="Save" /> <asp:Button ID="cmdDE2" runat="server" Text="Cancel" /></p>
<asp:ListBox ID="lstDemo" runat="server" Visible="false" />
<p><asp:Label ID="lblDemo" runat="server" Text="How it is done:" /> <asp:Button ID="cmdDemo" runat="server" Text="View Code" /></p>
</form>
</body>
</html>
