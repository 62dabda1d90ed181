/*
 * Code-behind for a demo page whose buttons pass TextBox1's text, or three input fields, to
 * WebUtil helpers. Button7 opens ModalForm.aspx as a modal form with txtv1, ddlv2 and txtv3, sized
 * 420 by 330. btnTestForScript disables itself on the server, and ModalForm's closing script
 * re-enables it in the browser, so the two pages work as a pair.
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
	
	public class NewStyleDemo : System.Web.UI.Page {
		protected System.Web.UI.WebControls.Image imgDef1;
		protected System.Web.UI.WebControls.Panel Panel1;
		protected System.Web.UI.WebControls.TextBox TextBox1;
		protected System.Web.UI.WebControls.Label Label1;
		protected System.Web.UI.WebControls.Button Button2;
		protected System.Web.UI.WebControls.Button Button1;
		protected System.Web.UI.WebControls.Button Button3;
		protected System.Web.UI.WebControls.Button Button4;
		protected System.Web.UI.WebControls.Button Button5;
		protected System.Web.UI.WebControls.Panel Panel2;
		protected System.Web.UI.WebControls.Label Label2;
		protected System.Web.UI.WebControls.Label Label3;
		protected System.Web.UI.WebControls.Label Label4;
		protected System.Web.UI.WebControls.Button Button7;
		protected System.Web.UI.WebControls.TextBox txtv1;
		protected System.Web.UI.WebControls.DropDownList ddlv2;
		protected System.Web.UI.WebControls.TextBox txtv3;
		protected System.Web.UI.WebControls.Button btnTestForScript;
		protected System.Web.UI.WebControls.Panel Panel3;
		protected System.Web.UI.WebControls.Image imgDLNow;
		
		/// <summary>
		/// This runs on every request, postbacks included, so DisplayTempDescription is called
		/// again each time.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e) {
			WebUtil.DisplayTempDescription(TextBox1, "Enter your message here!");
		}
		
		override protected void OnInit(EventArgs e) {
			InitializeComponent();
			base.OnInit(e);
		}
		
		private void InitializeComponent() {    
			this.Button2.Click += new System.EventHandler(this.Button2_Click);
			this.Button1.Click += new System.EventHandler(this.Button1_Click);
			this.Button3.Click += new System.EventHandler(this.Button3_Click);
			this.Button4.Click += new System.EventHandler(this.Button4_Click);
			this.btnTestForScript.Click += new System.EventHandler(this.btnTestForScript_Click);
			this.Button7.Click += new System.EventHandler(this.Button7_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		
		private void Button2_Click(object sender, System.EventArgs e) {        
			// The same TextBox1.Text is passed as both string arguments.
			WebUtil.AddToFavorites(this.Page, TextBox1.Text, TextBox1.Text);
		}

		private void Button1_Click(object sender, System.EventArgs e) {        
			WebUtil.SetHomepage(this.Page, TextBox1.Text);
		}

		private void Button3_Click(object sender, System.EventArgs e) {        
			WebUtil.SetPageTitle(this.Page, TextBox1.Text);
		}

		private void Button4_Click(object sender, System.EventArgs e) {        
			WebUtil.ShowMessageoInStatusBar(this.Page, TextBox1.Text);
		}

		private void Button7_Click(object sender, System.EventArgs e) {        
			// The array order matches the v1, v2, v3 list that ModalForm passes to
			// PrepareFormInDialog.
			WebControl[] oFieldArray = new WebControl[3]{txtv1, ddlv2, txtv3};
			WebUtil.OpenModalForm(this.Page, "ModalForm.aspx", 420, 330, oFieldArray, true);
		}

		private void btnTestForScript_Click(object sender, System.EventArgs e) {     
			// Only the server disables this button; ModalForm's close script is what turns it back
			// on, in the browser.
			btnTestForScript.Enabled = false;
		}

	}
}
