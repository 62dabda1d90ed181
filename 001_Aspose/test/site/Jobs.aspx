<%@ Page Language="C#" %>
<%@ Import Namespace="System.Data" %>
<%@ Import Namespace="System.IO" %>
<%@ Import Namespace="Aspose.ASPXpand" %>
<script runat="server">
	// Runs the library job that the query string names on data it makes itself.
	void Page_Load(object sender, EventArgs e)
	{
		DataSet set = new DataSet("People");
		DataTable table = set.Tables.Add("Person");
		table.Columns.Add("Name");
		table.Rows.Add("Ann");
		table.Rows.Add("Bob");
		Grid.DataSource = table;
		Grid.DataBind();
		string name = Request["name"];
		switch (Request["job"])
		{
			case "excel": if (name == null) DataUtil.ExportDataGridToExcel(this, Grid); else DataUtil.ExportDataGridToExcel(this, Grid, name); break;
			case "word": if (name == null) DataUtil.ExportDataGridToWord(this, Grid); else DataUtil.ExportDataGridToWord(this, Grid, name); break;
			case "html": if (name == null) DataUtil.ExportDataGridToHtml(this, Grid); else DataUtil.ExportDataGridToHtml(this, Grid, name); break;
			case "xml": Result.Text = DataUtil.ExportDataSetToXML(this, set, name, Request["schema"] != "0").ToString(); break;
			case "memory": DataUtil.ForceDownload(this, new MemoryStream(new byte[] { 0, 1, 2, 255 }), name, "application/octet-stream"); break;
			case "string": DataUtil.ForceDownloadStringData(this, "h\u00e9llo", name, "text/plain"); break;
			case "license":
				try { new License().SetLicense(MapPath(name)); }
				catch (Exception error) { WebUtil.ShowMessageBox(this, "Refused: " + error.GetType().Name); }
				break;
		}
	}
</script>
<html><body><form id="Form1" runat="server">
<asp:Label id="Result" runat="server" />
<asp:DataGrid id="Grid" runat="server" AutoGenerateColumns="false">
	<Columns>
		<asp:TemplateColumn><ItemTemplate><asp:TextBox runat="server" Text='<%# Eval("Name") %>' /></ItemTemplate></asp:TemplateColumn>
		<asp:TemplateColumn><ItemTemplate><asp:DropDownList runat="server"><asp:ListItem>Red</asp:ListItem><asp:ListItem Selected="true">Green</asp:ListItem></asp:DropDownList></ItemTemplate></asp:TemplateColumn>
	</Columns>
</asp:DataGrid>
</form></body></html>
