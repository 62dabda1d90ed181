/*
 * Code-behind for the child window that frmVisFunc opens with ShowModelessDialog. Each of its
 * three buttons calls ClosePage: with no extra argument, with a message, or with a message plus a
 * script that writes into the opener.
 */
namespace ASPXpandSharp {
	using System;
	using System.Drawing;
	using System.Web;
	using System.Web.SessionState;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using Aspose.ASPXpand;

	public class frmChild : System.Web.UI.Page {
		protected System.Web.UI.WebControls.Button cmdChild3;
		protected System.Web.UI.WebControls.Button cmdChild2;
		protected System.Web.UI.WebControls.Button cmdChild1;
		
		private void Page_Load(object sender, System.EventArgs e) {
			// cmdChild1 blinks on the first load only, so a postback does not start the blink
			// again.
			if (!IsPostBack) {
				WebUtil.BlinkControl(cmdChild1, Color.LightYellow, 3);
			}
		}
		
		override protected void OnInit(EventArgs e) {
			InitializeComponent();
			base.OnInit(e);
		}
		
		private void InitializeComponent() {    
			this.cmdChild3.Click += new System.EventHandler(this.cmdChild3_Click);
			this.cmdChild2.Click += new System.EventHandler(this.cmdChild2_Click);
			this.cmdChild1.Click += new System.EventHandler(this.cmdChild1_Click);
			this.ID = "Form1";
			this.Load += new System.EventHandler(this.Page_Load);
		}
		
		private void cmdChild1_Click(object sender, System.EventArgs e) {        
			WebUtil.ClosePage(this.Page);
		}
		
		private void cmdChild2_Click(object sender, System.EventArgs e) {        
			WebUtil.ClosePage(this.Page, "Example: All information has been saved!");
		}
		
		private void cmdChild3_Click(object sender, System.EventArgs e) {        
			// The script writes to opener.document.Form1.txtVF5, a text box on frmVisFunc, whose
			// page ID is set to Form1. It then focuses and selects that box.
			WebUtil.ClosePage(this.Page, "Watch the bottom Text Box!", "opener.document.Form1.txtVF5.value = 'Changed from Child'; opener.document.Form1.txtVF5.focus(); opener.document.Form1.txtVF5.select();");
		}
	}
}
