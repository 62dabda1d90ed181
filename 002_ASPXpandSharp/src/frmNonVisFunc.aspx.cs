namespace ASPXpandSharp {
	using System;
	using System.Web;
	using System.Web.SessionState;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using Aspose.ASPXpand;
	
	public class frmNonVisFunc : System.Web.UI.Page {
		protected System.Web.UI.WebControls.Label lblNVF3;
		protected System.Web.UI.WebControls.Button cmdNVF1;
		protected System.Web.UI.WebControls.Label lblNVF2;
		protected System.Web.UI.WebControls.TextBox txtNVF1;
		protected System.Web.UI.WebControls.Button cmdDemo;
		protected System.Web.UI.WebControls.Button cmdNVF2;
		protected System.Web.UI.WebControls.Label lblNVF1;
		
		private void Page_Load(object sender, System.EventArgs e) {
			int intCount;
			
			// The button caption holds the timer state: "Stop…" means running. The caption must be
			// at least four characters long, or Substring throws. Only the timer's own postback
			// counts: the click that stops the timer posts the button and neither counts nor
			// re-arms it.
			if (cmdNVF1.Text.Substring(0, 4) == "Stop" && Request.Form[cmdNVF1.UniqueID] == null) {
				// txtNVF1 must hold an integer, or Convert.ToInt32 throws. Each timed refresh adds
				// 1 and re-arms the timer for 3000 ms.
				intCount = Convert.ToInt32(txtNVF1.Text) + 1;
				
				txtNVF1.Text = Convert.ToString(intCount);
				WebUtil.SetTimer(this.Page, 3000);
			}
		}
		
		override protected void OnInit(EventArgs e) {
			InitializeComponent();
			base.OnInit(e);
		}
		
		private void InitializeComponent() {    
			this.cmdNVF2.Click += new System.EventHandler(this.cmdNVF2_Click);
			this.cmdDemo.Click += new System.EventHandler(this.cmdDemo_Click);
			this.cmdNVF1.Click += new System.EventHandler(this.cmdNVF1_Click);
			this.ID = "Form1";
			this.Load += new System.EventHandler(this.Page_Load);
		}
		
		private void cmdNVF1_Click(object sender, System.EventArgs e) {        
			// Page_Load runs before this handler, but skips the count on this button's own postback.
			if (cmdNVF1.Text.Substring(0, 4) == "Stop") {
				cmdNVF1.Text = "Start Timer";
				cmdDemo.Visible = true;
				cmdNVF2.Visible = true;
			}
			else {
				cmdNVF1.Text = "Stop Timer";
				cmdDemo.Visible = false;
				cmdNVF2.Visible = false;
				// The first refresh comes after 500 ms. Page_Load then re-arms every later one at
				// 3000 ms.
				WebUtil.SetTimer(this.Page, 500);
			}
		}
		
		private void cmdNVF2_Click(object sender, System.EventArgs e) {        
			WebUtil.ClosePage(this.Page);
		}
		
		private void cmdDemo_Click(object sender, System.EventArgs e) {        
			WebUtil.OpenNewWindow(this.Page, "NonVisFuncCode.html", 0, 0, true, "wNonVisFuncCode", false);
		}
	}
}
