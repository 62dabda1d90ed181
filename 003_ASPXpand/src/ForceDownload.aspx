<%@ Page Language="C#" AutoEventWireup="false" Inherits="ASPXpand.frmForceDownload" %>
<html>
<head><title>Force Download</title></head>
<body>
<form id="Form1" method="post" runat="server">
</form>
</body>
</html>
