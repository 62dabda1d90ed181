/*
 * Data-entry test page: Page_Load applies WebUtil behaviours on every request, covering upper
 * case, tab order, required fields, masks, number-only input, autocomplete, fade text and a cancel
 * confirmation. It fills the two drop-down lists only on the first request. cmdDE1_Click checks
 * last name, date of birth and zip code on the server, collects every error into one message, and
 * either reports it against the first failing field or closes the page. cmdDE2_Click closes the
 * page without saving.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Data.SqlClient;
using Aspose.ASPXpand;

namespace ASPXpandSharp
{
	/// <summary>
    /// Class to test functionalities of Data Entry
    /// </summary>
	public class Form1 : System.Web.UI.Page
    {
        #region HTML Controls

        protected System.Web.UI.WebControls.Button cmdDemo;
		protected System.Web.UI.WebControls.Label lblDemo;
		protected System.Web.UI.WebControls.Button cmdDE2;
		protected System.Web.UI.WebControls.Button cmdDE1;
		protected System.Web.UI.WebControls.Label lblDE9;
		protected System.Web.UI.WebControls.Label lblDE8;
		protected System.Web.UI.WebControls.Label lblDE7;
		protected System.Web.UI.WebControls.Label lblDE6;
		protected System.Web.UI.WebControls.Label lblDE5;
		protected System.Web.UI.WebControls.Label lblDE4;
		protected System.Web.UI.WebControls.Label lblDE3;
		protected System.Web.UI.WebControls.Label lblDE2;
		protected System.Web.UI.WebControls.Label lblDE1;
		protected System.Web.UI.WebControls.DropDownList cmbDE2;
		protected System.Web.UI.WebControls.DropDownList cmbDE1;
		protected System.Web.UI.WebControls.TextBox txtDE4;
		protected System.Web.UI.WebControls.TextBox txtDE3;
		protected System.Web.UI.WebControls.TextBox txtDE8;
		protected System.Web.UI.WebControls.TextBox txtDE7;
		protected System.Web.UI.WebControls.TextBox txtDE6;
		protected System.Web.UI.WebControls.TextBox txtDE5;
		protected System.Web.UI.WebControls.TextBox txtDE2;
		protected System.Web.UI.WebControls.Label lblMsg;
		protected System.Web.UI.WebControls.ListBox lstDemo;
		protected System.Web.UI.WebControls.TextBox txtDE1;

        #endregion

		private void Page_Load(object sender, System.EventArgs e)
		{
			WebUtil.ForceUpperCase(this);
			// Controls are named by ID string rather than by reference, so each entry must match a
			// field declared above. Renaming a control means editing this array as well.
			WebUtil.SetupTabOrder(this, new string[]{"txtDE1", "txtDE2","txtDE3","txtDE4","txtDE5","txtDE6", "cmbDE1", "txtDE7", "txtDE8","cmbDE2", "cmdDE1"}, Color.LightYellow, false);
			WebUtil.SetRequiredField(this, txtDE2, RequiredType.rtStandard, "Do not forget to enter a LAST NAME!", false);
			WebUtil.SetRequiredField(this, txtDE7, RequiredType.rtZipCode, "Do not forget to enter a Zip Code!", false);
			WebUtil.SetMask(this, txtDE3, "(###) ###-#### X###");
			WebUtil.SetMask(this, txtDE4, "##/##/####");
			// txtDE7 is the zip code box made required above. cmdDE1_Click also parses it with
			// Convert.ToInt32, so the server rejects non-numeric text on its own.
			WebUtil.SetupForNumberOnly(txtDE7, false, true);
			WebUtil.SetupAutoComplete(txtDE8, cmbDE2, false, true);
			WebUtil.SetupAutoDropCombo(cmbDE1);
			WebUtil.SetupAutoDropCombo(cmbDE2);
			WebUtil.ShowFadeMessage(txtDE5, "This is a test of a fade message...", Color.Red, Color.White, 3); 
			WebUtil.DisplayTempDescription(txtDE5, "Default Message: Here you will see a fade message!");
			WebUtil.ConfirmToSubmit(cmdDE2, "Are you sure you wish to cancel?");

			// LoadCombos appends items, so calling it on each postback would add the same nine
			// states and eight countries again whenever the lists keep their items between
			// requests.
			if (!IsPostBack)
			{
				WebUtil.BlinkControl(lblMsg, Color.LightCyan, 3);
				LoadCombos();
			}
		}

        #region Web Form Designer generated code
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
            this.cmdDE1.Click += new System.EventHandler(this.cmdDE1_Click);
            this.cmdDE2.Click += new System.EventHandler(this.cmdDE2_Click);
            this.cmdDemo.Click += new System.EventHandler(this.cmdDemo_Click);
            this.ID = "Form1";
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		private void cmdDE1_Click(object sender, System.EventArgs e)
		{
			// wTopControl starts at txtDE2 and is moved only by the first failing check, because
			// each later check tests vError before reassigning. For example, an empty last name
			// plus a bad date leaves it on txtDE2, while a good name with a bad date and a bad zip
			// lands on txtDE4.
			WebControl wTopControl = txtDE2;
			bool vError = false;
			DateTime vDOB = new DateTime() ;
			int vID = 0;
			// Each failure appends its own " * ..." part, so the message lists all errors even
			// though only one control is chosen.
			string vMsg = "The following errors are on the form: ";

			if (txtDE2.Text == "")
			{
				vMsg += " * Missing Last Name";
				wTopControl = txtDE2  ;
				vError = true;
			}
			try
			{
				// Any text Convert.ToDateTime cannot parse, empty text included, lands in the
				// catch. Parsing follows the server's current culture, so 01/02/2000 is read
				// month-first or day-first depending on it.
				vDOB = Convert.ToDateTime(txtDE4.Text);
			}
			catch
			{
				vMsg += " * Invalid Date of Birth";
				if (!vError)
				{
					wTopControl = txtDE4;
					vError = true;
				}
			}
			try
			{
				// Convert.ToInt32 throws on empty text, on non-digit text and on values beyond the
				// Int32 range, so all of these are reported as a missing zip code.
				vID = Convert.ToInt32(txtDE7.Text);
			}
			catch
			{
				vMsg += " * Missing Zip Code";
				if (!vError)
				{
					wTopControl = txtDE7;
					vError = true;
				}
			}
			
			// Validate receives the first failing control together with the full message, and
			// ClosePage is reached only when all three checks pass.
			if (vError)
				WebUtil.Validate(wTopControl, vMsg, false);
			else
				WebUtil.ClosePage(this, "All data has been saved! (Not Really)");	
		}

		private void cmdDE2_Click(object sender, System.EventArgs e)
		{
			WebUtil.ClosePage(this, "No data has been saved!");
		}

		private void cmdDemo_Click(object sender, System.EventArgs e)
		{
			WebUtil.OpenNewWindow(this, "DataEntryCode.html", 0, 0, true, "wDataEntryCode", false);
		}

		/// <summary>
		/// cmbDE1 is sorted after filling, while cmbDE2 keeps the order added here, which puts USA
		/// before UNITED KINGDOM.
		/// </summary>
		private void LoadCombos()	
		{
			cmbDE1.Items.Add(new ListItem("AR","AR"));
			cmbDE1.Items.Add(new ListItem("CA","CA"));
			cmbDE1.Items.Add(new ListItem("GA","GA"));
			cmbDE1.Items.Add(new ListItem("KY","KY"));
			cmbDE1.Items.Add(new ListItem("LA","LA"));
			cmbDE1.Items.Add(new ListItem("MS","MS"));
			cmbDE1.Items.Add(new ListItem("NY","NY"));
			cmbDE1.Items.Add(new ListItem("OK","OK"));
			cmbDE1.Items.Add(new ListItem("TX","TX"));
			WebUtil.SortComboBox(cmbDE1, false);

			cmbDE2.Items.Add(new ListItem("AFRICA", "AFRICA"));
			cmbDE2.Items.Add(new ListItem("CHINA", "CHINA"));
			cmbDE2.Items.Add(new ListItem("ITALY", "ITALY"));
			cmbDE2.Items.Add(new ListItem("JAPAN", "JAPAN"));
			cmbDE2.Items.Add(new ListItem("SPAIN", "SPAIN"));
			cmbDE2.Items.Add(new ListItem("USA", "USA"));
			cmbDE2.Items.Add(new ListItem("UNITED KINGDOM", "UNITED KINGDOM"));
			cmbDE2.Items.Add(new ListItem("UNITED STATES", "UNITED STATES"));
		}
    }
}
