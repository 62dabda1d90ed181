/*
 * Code-behind for the dialog that NewStyleDemo opens through OpenModalForm. Each load passes the
 * page and its three inputs to WebUtil setup calls. The button closes the dialog with a message
 * and a client script aimed at the calling page's document.
 */
using System;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Aspose.ASPXpand;

namespace ASPXpandSharp {
	public class ModalForm : System.Web.UI.Page {
		protected System.Web.UI.WebControls.Label Label3;
		protected System.Web.UI.WebControls.Label Label4;
		protected System.Web.UI.WebControls.Label Label2;
		protected System.Web.UI.WebControls.DropDownList DropDownList1;
		protected System.Web.UI.WebControls.TextBox v1;
		protected System.Web.UI.WebControls.TextBox v3;
		protected System.Web.UI.WebControls.TextBox v2;
		protected System.Web.UI.WebControls.Button Button1;

		/// <summary>
		/// There is no IsPostBack check, so these calls repeat on every request. v1, v2 and v3 are
		/// in the same order as the txtv1, ddlv2, txtv3 array that NewStyleDemo passes.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e) {
			// Put user code to initialize the page here
			WebUtil.PrepareFormInDialog(this.Page, new WebControl[] {v1, v2, v3});
			WebUtil.SetupAutoComplete(v2, DropDownList1);
			WebUtil.PreventPasting(this.Page, v2);
			WebUtil.PreventSelecting(this.Page);
		}

		override protected void OnInit(EventArgs e) {
			InitializeComponent();
			base.OnInit(e);
		}
		
		private void InitializeComponent() {    
			this.Button1.Click += new System.EventHandler(this.Button1_Click);
			this.Load += new System.EventHandler(this.Page_Load);
		}


		private void Button1_Click(object sender, System.EventArgs e) {
			string script;
			// This script runs in the browser. It reaches the calling document through
			// window.dialogArguments and clears disabled on its btnTestForScript element, which
			// NewStyleDemo's own handler disables on the server.
			script = "window.dialogArguments.document.getElementById(\"btnTestForScript\").disabled = false;";
			WebUtil.ClosePage(this.Page, "The values will be passed back to parent page and the script will enabled the button on the parent page.", script);
		}

	}
}
