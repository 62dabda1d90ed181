/*
 * Serves as the start page: on every load it passes a right-click block to WebUtil, and each of
 * its three buttons, on postback, asks WebUtil to open another page. frmDataEntry.aspx and
 * frmNonVisFunc.aspx open through ShowModalDialog, and frmVisFunc.aspx opens through
 * OpenNewWindow. OnInit calls InitializeComponent, which attaches the button handlers and
 * Page_Load, so nothing below runs unless that wiring happens first. The many label and image
 * fields only mirror controls declared in the page markup.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Aspose.ASPXpand;

namespace ASPXpandSharp
{
	/// <summary>
	/// ASP.NET assigns each protected control field from the markup control whose ID equals the
	/// field name. Renaming either side leaves the field null, and InitializeComponent then throws
	/// when it touches that button.
	/// </summary>
	public class Default_ : System.Web.UI.Page
    {
        #region HTML Controls

        protected System.Web.UI.WebControls.Label lblDef44;
		protected System.Web.UI.WebControls.Label lblDef43;
		protected System.Web.UI.WebControls.Label lblDef41;
		protected System.Web.UI.WebControls.Label lblDef40;
		protected System.Web.UI.WebControls.Label lblDef39;
		protected System.Web.UI.WebControls.Label lblDef38;
		protected System.Web.UI.WebControls.Label lblDef37;
		protected System.Web.UI.WebControls.Label lblDef36;
		protected System.Web.UI.WebControls.Label lblDef35;
		protected System.Web.UI.WebControls.Label lblDef34;
		protected System.Web.UI.WebControls.Label lblDef33;
		protected System.Web.UI.WebControls.Label lblDef32;
		protected System.Web.UI.WebControls.Label lblDef31;
		protected System.Web.UI.WebControls.Label lblDef30;
		protected System.Web.UI.WebControls.Label lblDef28;
		protected System.Web.UI.WebControls.Label lblDef27;
		protected System.Web.UI.WebControls.Label lblDef26;
		protected System.Web.UI.WebControls.Label lblDef25;
		protected System.Web.UI.WebControls.Label lblDef24;
		protected System.Web.UI.WebControls.Label lblDef23;
		protected System.Web.UI.WebControls.Label lblHead1;
		protected System.Web.UI.WebControls.Button cmdDef1;
		protected System.Web.UI.WebControls.Label lblDef8;
		protected System.Web.UI.WebControls.Label lblDef7;
		protected System.Web.UI.WebControls.Label lblDef6;
		protected System.Web.UI.WebControls.Label lblDef5;
		protected System.Web.UI.WebControls.Label lblDef4;
		protected System.Web.UI.WebControls.Label lblDef3;
		protected System.Web.UI.WebControls.Label lblDef2;
		protected System.Web.UI.WebControls.Button cmdDef2;
		protected System.Web.UI.WebControls.Label lblHead2;
		protected System.Web.UI.WebControls.Label lblDef22;
		protected System.Web.UI.WebControls.Label lblDef21;
		protected System.Web.UI.WebControls.Label lblDef20;
		protected System.Web.UI.WebControls.Label lblDef19;
		protected System.Web.UI.WebControls.Label lblDef18;
		protected System.Web.UI.WebControls.Label lblDef17;
		protected System.Web.UI.WebControls.Label lblDef16;
		protected System.Web.UI.WebControls.Label lblDef15;
		protected System.Web.UI.WebControls.Label lblDef14;
		protected System.Web.UI.WebControls.Label lblDef13;
		protected System.Web.UI.WebControls.Label lblDef12;
		protected System.Web.UI.WebControls.Label lblDef11;
		protected System.Web.UI.WebControls.Label lblDef10;
		protected System.Web.UI.WebControls.Label lblDef9;
		protected System.Web.UI.WebControls.Label lblHead3;
		protected System.Web.UI.WebControls.Label lblDef42;
		protected System.Web.UI.WebControls.Button cmdDef3;
		protected System.Web.UI.WebControls.Label lbl11New1;
		protected System.Web.UI.WebControls.Label lbl11New2;
		protected System.Web.UI.WebControls.Label lbl11New3;
		protected System.Web.UI.WebControls.Label lbl11New4;
		protected System.Web.UI.WebControls.Label lbl11New5;
		protected System.Web.UI.WebControls.Label lbl11New6;
		protected System.Web.UI.WebControls.Label lbl11New7;
		protected System.Web.UI.WebControls.Label lbl11New8;
		protected System.Web.UI.WebControls.Label lbl11New9;
		protected System.Web.UI.WebControls.Label lbl11New10;
		protected System.Web.UI.WebControls.Label lbl11New11;
		protected System.Web.UI.WebControls.Label lbl11New12;
		protected System.Web.UI.WebControls.Label lbl11New13;
		protected System.Web.UI.WebControls.Label lbl11New14;
		protected System.Web.UI.WebControls.Label lbl11New15;
		protected System.Web.UI.WebControls.Label lbl11New16;
		protected System.Web.UI.WebControls.Label lbl11New17;
		protected System.Web.UI.WebControls.Label lbl11New18;
		protected System.Web.UI.WebControls.Image imgDef1;
		protected System.Web.UI.WebControls.Image imgDLNow;
		protected System.Web.UI.WebControls.Panel pnlHolder;

		/// <summary>
		/// The three buttons post back through this server-side form, so their Click handlers can
		/// fire only on a postback from inside it.
		/// </summary>
		protected System.Web.UI.HtmlControls.HtmlForm Form1;

		protected System.Web.UI.WebControls.Label lblDef45;

		protected System.Web.UI.WebControls.Label lblDef29;
		protected System.Web.UI.WebControls.Label lblDef29_1_1;
		protected System.Web.UI.WebControls.Label lblDef29_1;
		protected System.Web.UI.WebControls.Label lblDef1;

        #endregion
     
		/// <summary>
		/// There is no IsPostBack check, so the right-click registration is repeated on the first
		/// request and again on each button postback.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e)
		{
			WebUtil.PreventRightClick(this, "This function is not allowed!");
		}

		#region Web Form Designer generated code
		/// <summary>
		/// InitializeComponent must run before base.OnInit because it subscribes Page_Load to Load
		/// and the buttons to Click. Without it, no handler in this class would ever run.
		/// </summary>
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		///		Required method for Designer support - do not modify
		///		the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.cmdDef3.Click += new System.EventHandler(this.cmdDef3_Click);
            this.cmdDef2.Click += new System.EventHandler(this.cmdDef2_Click);
            this.cmdDef1.Click += new System.EventHandler(this.cmdDef1_Click);
            this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		/// <summary>
		/// Runs on the postback from cmdDef1 and hands frmDataEntry.aspx to ShowModalDialog; the
		/// two numbers go to WebUtil unchanged.
		/// </summary>
		private void cmdDef1_Click(object sender, System.EventArgs e)
		{
			WebUtil.ShowModalDialog(this, "frmDataEntry.aspx", 430, 330);
		}

		/// <summary>
		/// Unlike the other two buttons, this one uses OpenNewWindow with the name wVisFunc,
		/// WindowTarget.DefaultTarget and a run of boolean flags, so their order must match
		/// WebUtil's parameter list.
		/// </summary>
		private void cmdDef2_Click(object sender, System.EventArgs e)
		{
			WebUtil.OpenNewWindow(this,"frmVisFunc.aspx", 330, 520, false, "wVisFunc", false, WindowTarget.DefaultTarget, true, false, false, false, false, false);
		}

		/// <summary>
		/// Makes the same kind of call as cmdDef1_Click but adds a fifth argument, true, so it uses
		/// a different ShowModalDialog overload than the four-argument call there.
		/// </summary>
		private void cmdDef3_Click(object sender, System.EventArgs e)
		{
			WebUtil.ShowModalDialog(this, "frmNonVisFunc.aspx", 335, 215, true);			
		}
	}
}
