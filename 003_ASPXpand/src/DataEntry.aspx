<%@ Page Language="C#" AutoEventWireup="false" Inherits="ASPXpand.frmDataEntry" %>
<html>
<head><title>Data Entry</title></head>
<body>
<form id="Form1" method="post" runat="server">
<p><asp:Label ID="lblMsg" runat="server" Text="Enter the data and press Save." /></p>
<asp:Label ID="lblDE1" runat="server" Text="First Name" /> <asp:TextBox ID="txtDE1" runat="server" /><br />
<asp:Label ID="lblDE2" runat="server" Text="Last Name" /> <asp:TextBox ID="txtDE2" runat="server" /><br />
<asp:Label ID="lblDE3" runat="server" Text="Phone" /> <asp:TextBox ID="txtDE3" runat="server" /><br />
<asp:Label ID="lblDE4" runat="server" Text="Date of Birth" /> <asp:TextBox ID="txtDE4" runat="server" /><br />
<asp:Label ID="lblDE5" runat="server" Text="Message" /> <asp:TextBox ID="txtDE5" runat="server" Width="400" /><br />
<asp:Label ID="lblDE6" runat="server" Text="City" /> <asp:TextBox ID="txtDE6" runat="server" /><br />
<asp:Label ID="lblDE7" runat="server" Text="State" /> <asp:DropDownList ID="cmbDE1" runat="server" /><br />
<asp:Label ID="lblDE8" runat="server" Text="Zip Code" /> <asp:TextBox ID="txtDE7" runat="server" /><br />
<asp:Label ID="lblDE9" runat="server" Text="Country" /> <asp:TextBox ID="txtDE8" runat="server" /> <asp:DropDownList ID="cmbDE2" runat="server" /><br />
<asp:Button ID="cmdDE1" runat="server" Text="Save" /> <asp:Button ID="cmdDE2" runat="server" Text="Cancel" /><br />
<asp:Label ID="lblDemo" runat="server" Text="Shown here:" /><br />
<asp:ListBox ID="lstDemo" runat="server">
<asp:ListItem>Upper case</asp:ListItem>
<asp:ListItem>Tab order</asp:ListItem>
<asp:ListItem>Required fields</asp:ListItem>
<asp:ListItem>Masks</asp:ListItem>
<asp:ListItem>Numbers only</asp:ListItem>
<asp:ListItem>Auto-complete</asp:ListItem>
<asp:ListItem>Auto drop-down</asp:ListItem>
<asp:ListItem>Fade message</asp:ListItem>
<asp:ListItem>Confirm</asp:ListItem>
<asp:ListItem>Blink</asp:ListItem>
</asp:ListBox><br />
<asp:Button ID="cmdDemo" runat="server" Text="Show Code" />
</form>
</body>
</html>
