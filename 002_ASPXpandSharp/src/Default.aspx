<%@ Page Language="C#" AutoEventWireup="false" Inherits="ASPXpandSharp.Default_" %>
<html>
<head><title>ASPXpand demo</title></head>
<body>
<form id="Form1" runat="server">
<asp:Panel ID="pnlHolder" runat="server">
<p><asp:Label ID="lblDef1" runat="server" Text="ASPXpand demo site" /> <asp:Image ID="imgDef1" runat="server" /></p>

<h3><asp:Label ID="lblHead1" runat="server" Text="Data Entry" /></h3>
<asp:Label ID="lblDef2" runat="server" Text="Upper case" />,
<asp:Label ID="lblDef3" runat="server" Text="tab order" />,
<asp:Label ID="lblDef4" runat="server" Text="required fields" />,
<asp:Label ID="lblDef5" runat="server" Text="masks" />,
<asp:Label ID="lblDef6" runat="server" Text="number-only boxes" />,
<asp:Label ID="lblDef7" runat="server" Text="auto-complete" />,
<asp:Label ID="lblDef8" runat="server" Text="drop-down lists" />
<br /><asp:Button ID="cmdDef1" runat="server" Text="Data Entry Demo" />

<h3><asp:Label ID="lblHead2" runat="server" Text="Visual Functions" /></h3>
<asp:Label ID="lblDef9" runat="server" Text="Favorites" />,
<asp:Label ID="lblDef10" runat="server" Text="blink" />,
<asp:Label ID="lblDef11" runat="server" Text="close" />,
<asp:Label ID="lblDef12" runat="server" Text="download" />,
<asp:Label ID="lblDef13" runat="server" Text="disable" />,
<asp:Label ID="lblDef14" runat="server" Text="enable" />,
<asp:Label ID="lblDef15" runat="server" Text="get position" />,
<asp:Label ID="lblDef16" runat="server" Text="set position" />,
<asp:Label ID="lblDef17" runat="server" Text="e-mail" />,
<asp:Label ID="lblDef18" runat="server" Text="message box" />,
<asp:Label ID="lblDef19" runat="server" Text="resize" />,
<asp:Label ID="lblDef20" runat="server" Text="maximize" />,
<asp:Label ID="lblDef21" runat="server" Text="print" />,
<asp:Label ID="lblDef22" runat="server" Text="focus" />
<br /><asp:Button ID="cmdDef2" runat="server" Text="Visual Functions Demo" />

<h3><asp:Label ID="lblHead3" runat="server" Text="Non-Visual Functions" /></h3>
<asp:Label ID="lblDef23" runat="server" Text="Timer" />,
<asp:Label ID="lblDef24" runat="server" Text="close" />,
<asp:Label ID="lblDef25" runat="server" Text="new windows" />,
<asp:Label ID="lblDef26" runat="server" Text="dialogs" />,
<asp:Label ID="lblDef27" runat="server" Text="page title" />,
<asp:Label ID="lblDef28" runat="server" Text="status bar" />
<br /><asp:Button ID="cmdDef3" runat="server" Text="Non-Visual Functions Demo" />

<h3><asp:Label ID="lblDef29" runat="server" Text="Data" /></h3>
<asp:Label ID="lblDef29_1" runat="server" Text="Select columns" />,
<asp:Label ID="lblDef29_1_1" runat="server" Text="distinct" />,
<asp:Label ID="lblDef30" runat="server" Text="union" />,
<asp:Label ID="lblDef31" runat="server" Text="cross join" />,
<asp:Label ID="lblDef32" runat="server" Text="left join" />,
<asp:Label ID="lblDef33" runat="server" Text="view to data set" />,
<asp:Label ID="lblDef34" runat="server" Text="digits" />,
<asp:Label ID="lblDef35" runat="server" Text="strip HTML" />,
<asp:Label ID="lblDef36" runat="server" Text="Excel" />,
<asp:Label ID="lblDef37" runat="server" Text="Word" />,
<asp:Label ID="lblDef38" runat="server" Text="HTML" />,
<asp:Label ID="lblDef39" runat="server" Text="XML" />,
<asp:Label ID="lblDef40" runat="server" Text="download" />,
<asp:Label ID="lblDef41" runat="server" Text="download text" />,
<asp:Label ID="lblDef42" runat="server" Text="e-mail" />,
<asp:Label ID="lblDef43" runat="server" Text="sort lists" />,
<asp:Label ID="lblDef44" runat="server" Text="enable all" />,
<asp:Label ID="lblDef45" runat="server" Text="disable all" />

<h3><asp:Label ID="lbl11New1" runat="server" Text="Also" /></h3>
<asp:Label ID="lbl11New2" runat="server" Text="No right click" />,
<asp:Label ID="lbl11New3" runat="server" Text="no selecting" />,
<asp:Label ID="lbl11New4" runat="server" Text="no pasting" />,
<asp:Label ID="lbl11New5" runat="server" Text="letters only" />,
<asp:Label ID="lbl11New6" runat="server" Text="word count" />,
<asp:Label ID="lbl11New7" runat="server" Text="tool tips" />,
<asp:Label ID="lbl11New8" runat="server" Text="fade message" />,
<asp:Label ID="lbl11New9" runat="server" Text="temporary text" />,
<asp:Label ID="lbl11New10" runat="server" Text="confirm" />,
<asp:Label ID="lbl11New11" runat="server" Text="validate" />,
<asp:Label ID="lbl11New12" runat="server" Text="modal form" />,
<asp:Label ID="lbl11New13" runat="server" Text="home page" />,
<asp:Label ID="lbl11New14" runat="server" Text="print preview" />,
<asp:Label ID="lbl11New15" runat="server" Text="move window" />,
<asp:Label ID="lbl11New16" runat="server" Text="z-order" />,
<asp:Label ID="lbl11New17" runat="server" Text="status bar" />,
<asp:Label ID="lbl11New18" runat="server" Text="page title" />
<p><asp:Image ID="imgDLNow" runat="server" /></p>
</asp:Panel>
</form>
</body>
</html>
