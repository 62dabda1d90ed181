<%@ Page Language="C#" AutoEventWireup="false" Inherits="ASPXpandSharp.frmVisFunc" %>
<html>
<head><title>Visual Functions</title></head>
<body>
<form id="Form1" runat="server">
<p><asp:Label ID="lblMsg" runat="server" Text="Point at the boxes and buttons for tips." /></p>
<p><asp:TextBox ID="txtVF1" runat="server" ReadOnly="true" Text="Point here" />
<asp:TextBox ID="txtVF2" runat="server" ReadOnly="true" Text="And here" /></p>
<asp:Button ID="cmdVF1" runat="server" Text="Add To Favorites" /><br />
<asp:Button ID="cmdVF2" runat="server" Text="Blink a Control" /><br />
<asp:Button ID="cmdVF3" runat="server" Text="Close a Page" /><br />
<asp:Button ID="cmdVF4" runat="server" Text="Force Download" /><br />
<asp:Button ID="cmdVF5" runat="server" Text="Disable Controls" /><br />
<asp:Button ID="cmdVF6" runat="server" Text="Enable Controls" Enabled="false" /><br />
<asp:Button ID="cmdVF7" runat="server" Text="Get Top and Left" style="position:absolute; top:140px; left:190px; z-index:10" />
<asp:Button ID="cmdVF8" runat="server" Text="Set Top and Left" /><br />
<asp:Button ID="cmdVF9" runat="server" Text="Launch EMail" /><br />
<asp:Button ID="cmdVF10" runat="server" Text="MsgBox Basic" /><br />
<asp:Button ID="cmdVF11" runat="server" Text="Resize Window" /><br />
<asp:Button ID="cmdVF12" runat="server" Text="Maximize Window" /><br />
<asp:Button ID="cmdVF13" runat="server" Text="Print Window" /><br />
<asp:Button ID="cmdVF14" runat="server" Text="Set Focus" /><br />
<asp:Button ID="Button1" runat="server" Text="Print Preview" /><br />
<asp:Button ID="Button2" runat="server" Text="Set Homepage" />
<p><asp:TextBox ID="txtVF4" runat="server" /><br />
<asp:Label ID="lblVF1" runat="server" Text="Count:" /> <asp:TextBox ID="txtVF3" runat="server" /></p>
<p><asp:TextBox ID="txtVF5" runat="server" ReadOnly="true" /></p>
<p><asp:Button ID="cmdDemo" runat="server" Text="View Code" /></p>
</form>
</body>
</html>
