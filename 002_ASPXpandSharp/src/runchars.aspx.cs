/*
 * Test page that, on every request, passes its single textbox TextBox1 to WebUtil.SetupForCharOnly
 * in Page_Load.
 */
using System;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Aspose.ASPXpand;

namespace ASPXpandSharp
{
	public class WebForm1 : System.Web.UI.Page
	{	
		protected System.Web.UI.HtmlControls.HtmlForm form1;
		protected System.Web.UI.WebControls.TextBox TextBox1;

		protected void Page_Load(object sender, System.EventArgs e)
		{
			WebUtil.SetupForCharOnly(TextBox1);
		}

		protected void TextBox1_TextChanged(object sender, System.EventArgs e)
		{
		
		}
	}
}
