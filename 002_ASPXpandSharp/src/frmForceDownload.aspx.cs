/*
 * On every load, this page resolves TopSecret.zip with MapPath against its own virtual directory
 * and passes it to DataUtil.ForceDownload. frmVisFunc's cmdVF4 opens this page in a small window.
 */
namespace ASPXpandSharp {
	using System;
	using System.Web;
	using System.Web.SessionState;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using Aspose.ASPXpand;
	
	public class frmForceDownload : System.Web.UI.Page {
		private void Page_Load(object sender, System.EventArgs e)
		{
			// Put user code to initialize the page here
			
			
			DataUtil.ForceDownload(this.Page, MapPath("TopSecret.zip"), "TopSecret.zip", "Zip / WinZip", false);
      
		}
		
		override protected void OnInit(EventArgs e) {
			InitializeComponent();
			base.OnInit(e);
		}
		
		private void InitializeComponent() {    
			this.ID = "Form1";
			this.Load += new System.EventHandler(this.Page_Load);

		}
		
	}
}
