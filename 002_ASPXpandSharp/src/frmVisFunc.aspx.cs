/*
 * Code-behind for the main demo form. Every load, postbacks included, re-registers client
 * behaviours through WebUtil: right-click and selection blocking, a tab order with Color.Red,
 * scrolling and top-right tool-tips, and a word count that ties txtVF4 to txtVF3. The numbered
 * buttons form a walkthrough: most handlers call one helper and then move focus to the next
 * button, in the same order as the tab list. cmdVF3 opens frmChild, whose third button writes back
 * into txtVF5, and cmdVF4 opens frmForceDownload.
 */
namespace ASPXpandSharp {
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Web;
	using System.Web.Security;
	using System.Web.SessionState;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using Aspose.ASPXpand;
	
	public class frmVisFunc : System.Web.UI.Page {
		protected System.Web.UI.WebControls.TextBox txtVF2;
		protected System.Web.UI.WebControls.TextBox txtVF1;
		protected System.Web.UI.WebControls.Button cmdVF13;
		protected System.Web.UI.WebControls.Button cmdVF10;
		protected System.Web.UI.WebControls.Button cmdVF12;
		protected System.Web.UI.WebControls.Button cmdVF11;
		protected System.Web.UI.WebControls.Button cmdVF9;
		protected System.Web.UI.WebControls.Button cmdVF8;
		protected System.Web.UI.WebControls.Button cmdVF7;
		protected System.Web.UI.WebControls.Button cmdVF4;
		protected System.Web.UI.WebControls.Button cmdVF6;
		protected System.Web.UI.WebControls.Button cmdVF5;
		protected System.Web.UI.WebControls.Button cmdVF3;
		protected System.Web.UI.WebControls.Button cmdVF2;
		protected System.Web.UI.WebControls.Button cmdVF14;
		protected System.Web.UI.WebControls.TextBox txtVF4;
		protected System.Web.UI.WebControls.Label lblVF1;
		protected System.Web.UI.WebControls.TextBox txtVF3;
		protected System.Web.UI.WebControls.Label lblMsg;
		protected System.Web.UI.WebControls.TextBox txtVF5;
		protected System.Web.UI.WebControls.Button cmdDemo;
		protected System.Web.UI.WebControls.Button Button1;
		protected System.Web.UI.WebControls.Button Button2;
		protected System.Web.UI.WebControls.Button cmdVF1;
	
		/// <summary>
		/// Load fires before the click handlers, so on a postback a handler's SetFocus call comes
		/// after everything here.
		/// </summary>
		private void Page_Load(object sender, System.EventArgs e) {
			WebUtil.PreventRightClick(this.Page);
			WebUtil.PreventSelecting(this.Page);
			// Controls are named by ID strings, so the compiler does not catch a renamed one.
			// txtVF3, cmdDemo, Button1 and Button2 are left out of the list.
			WebUtil.SetupTabOrder(this.Page, new string[] {"txtVF1", "txtVF2", "cmdVF1", "cmdVF2", "cmdVF3", "cmdVF4", "cmdVF5", "cmdVF6", "cmdVF7", "cmdVF8", "cmdVF9", "cmdVF10", "cmdVF11", "cmdVF12", "cmdVF13", "cmdVF14", "txtVF4", "txtVF5"}, Color.Red, false);
			WebUtil.ToolTipScroll(txtVF1, "This is a test of the scrolling tool-tip", Color.MediumBlue, Color.Aqua, 10, "Verdana,Tahoma", 90, false, 200, ToolTipPosition.AboveCursor);
			WebUtil.ToolTipBottomScroll(txtVF2, "<B>This is a bottom scrolling tool-tip!  You can even put HTML in the tool-tip!</B>", Color.MediumBlue, Color.Aqua, 10, "Verdana,Tahoma", 90, false, 300);
			// cmdVF11, cmdVF12, cmdDemo, Button1 and Button2 get no tool-tip; the top-right
			// tool-tips all share the same colours, font and numeric arguments.
			WebUtil.ToolTipTopRight(cmdVF1, "<B>Add To Favorites</B> allows you to add a favorite on the client machine from the code-behind environment!", Color.LightYellow, Color.DarkRed, 10, "Verdana,Tahoma", 100, false, 300);
			WebUtil.ToolTipTopRight(cmdVF2, "<B>Blink a Control</B> allows you to cause any control to blink on the client machine from the code-behind environment!", Color.LightYellow, Color.DarkRed, 10, "Verdana,Tahoma", 100, false, 300);
			WebUtil.ToolTipTopRight(cmdVF3, "<B>Close a Page</B> provides several options on how to close a child window from the code-behind environment!", Color.LightYellow, Color.DarkRed, 10, "Verdana,Tahoma", 100, false, 300);
			WebUtil.ToolTipTopRight(cmdVF4, "<B>Force Download</B> allows you to force the download dialogue on the client machine from the code-behind environment!", Color.LightYellow, Color.DarkRed, 10, "Verdana,Tahoma", 100, false, 300);
			WebUtil.ToolTipTopRight(cmdVF5, "<B>Disable Controls</B> allows you to disable all of the controls on a form with a single function call from the code-behind environment!", Color.LightYellow, Color.DarkRed, 10, "Verdana,Tahoma", 100, false, 300);
			WebUtil.ToolTipTopRight(cmdVF6, "<B>Enable Controls</B> allows you to re-enable all of the controls on a form with a single function call from the code-behind environment!", Color.LightYellow, Color.DarkRed, 10, "Verdana,Tahoma", 100, false, 300);
			WebUtil.ToolTipTopRight(cmdVF7, "<B>Get Top and Get Left</B> allows you to get the coordinates of any control on the web form from the code-behind environment!", Color.LightYellow, Color.DarkRed, 10, "Verdana,Tahoma", 100, false, 300);
			WebUtil.ToolTipTopRight(cmdVF8, "<B>Set Top and Set Left</B> allows you to position any control on the web form from the code-behind environment!", Color.LightYellow, Color.DarkRed, 10, "Verdana,Tahoma", 100, false, 300);
			WebUtil.ToolTipTopRight(cmdVF9, "<B>Launch EMail</B> allows you to launch the e-mail client on the machine from the code-behind environment!", Color.LightYellow, Color.DarkRed, 10, "Verdana,Tahoma", 100, false, 300);
			WebUtil.ToolTipTopRight(cmdVF10, "<B>MsgBox Basic</B> allows you a basic message box from the code-behind environment!", Color.LightYellow, Color.DarkRed, 10, "Verdana,Tahoma", 100, false, 300);
			WebUtil.ToolTipTopRight(cmdVF13, "<B>Print Window</B> allows you to launch the print dialogue on the client machine  from the code-behind environment!", Color.LightYellow, Color.DarkRed, 10, "Verdana,Tahoma", 100, false, 300);
			WebUtil.ToolTipTopRight(cmdVF14, "<B>Set Focus</B> allows you to set focus to any control on the web form from the code-behind environment!", Color.LightYellow, Color.DarkRed, 10, "Verdana,Tahoma", 100, false, 300);
			WebUtil.ToolTipTopRight(txtVF4, "<B>Click and Type Here</B> for a demo of the word count feature!", Color.LightYellow, Color.DarkRed, 10, "Verdana,Tahoma", 100, false, 300);
			
			WebUtil.SetupWordCount(txtVF4, txtVF3, true, true);
			
			
			// The window is centred and cmdVF1 focused on the first load only, so a postback does
			// not pull the window back to the centre or focus back to cmdVF1.
			if (!IsPostBack) {
				WebUtil.MoveWindow(this.Page, WindowPosition.Center);
				WebUtil.SetFocus(this.Page, cmdVF1, false);
			}
		}
		
		override protected void OnInit(EventArgs e) {
			InitializeComponent();
			base.OnInit(e);
		}
		
		private void InitializeComponent() {    
			this.cmdVF1.Click += new System.EventHandler(this.cmdVF1_Click);
			this.cmdDemo.Click += new System.EventHandler(this.cmdDemo_Click);
			this.cmdVF14.Click += new System.EventHandler(this.cmdVF14_Click);
			this.cmdVF2.Click += new System.EventHandler(this.cmdVF2_Click);
			this.cmdVF3.Click += new System.EventHandler(this.cmdVF3_Click);
			this.cmdVF5.Click += new System.EventHandler(this.cmdVF5_Click);
			this.cmdVF6.Click += new System.EventHandler(this.cmdVF6_Click);
			this.cmdVF4.Click += new System.EventHandler(this.cmdVF4_Click);
			this.cmdVF7.Click += new System.EventHandler(this.cmdVF7_Click);
			this.cmdVF8.Click += new System.EventHandler(this.cmdVF8_Click);
			this.cmdVF9.Click += new System.EventHandler(this.cmdVF9_Click);
			this.cmdVF11.Click += new System.EventHandler(this.cmdVF11_Click);
			this.cmdVF12.Click += new System.EventHandler(this.cmdVF12_Click);
			this.cmdVF10.Click += new System.EventHandler(this.cmdVF10_Click);
			this.cmdVF13.Click += new System.EventHandler(this.cmdVF13_Click);
			this.Button1.Click += new System.EventHandler(this.Button1_Click);
			this.Button2.Click += new System.EventHandler(this.Button2_Click);
			this.ID = "Form1";
			this.Load += new System.EventHandler(this.Page_Load);
		}
		
		/// <summary>
		/// Each cmdVFn handler ends by focusing cmdVF(n+1), except for three. cmdVF3 and cmdVF4
		/// open other windows and set no focus. cmdVF14 ends the chain on txtVF5.
		/// </summary>
		private void cmdVF1_Click(object sender, System.EventArgs e) {        
			WebUtil.AddToFavorites(this.Page, "http://www.demo-vendor.example", "Demo Vendor Software", false);
			WebUtil.SetFocus(this.Page, cmdVF2, false);
		}
		
		private void cmdVF2_Click(object sender, System.EventArgs e) {        
			txtVF5.Text = "Watch Me Blink!";
			// txtVF5 is also the box that frmChild's third button writes into.
			WebUtil.BlinkControl(txtVF5, Color.Pink, 3);
			WebUtil.SetFocus(this.Page, cmdVF3, false);
		}
		
		private void cmdVF3_Click(object sender, System.EventArgs e) {        
			// frmChild.aspx is opened with 240 and 140. Its buttons close it, and the third one
			// sets txtVF5 here through opener.
			WebUtil.ShowModelessDialog(this.Page, "frmChild.aspx", 240, 140);
		}
		
		private void cmdVF4_Click(object sender, System.EventArgs e) {        
			// Opens frmForceDownload.aspx in a window named ForceDownload; that page's Page_Load
			// starts the download.
			WebUtil.OpenNewWindow(this.Page, "frmForceDownload.aspx", 50, 50, false, "ForceDownload", false);
		}
		
		private void cmdVF5_Click(object sender, System.EventArgs e) {        
			WebUtil.DisableAllControls(this.Page);
			// cmdVF6 is re-enabled after the disable-all call, since its handler is the one that
			// calls EnableAllControls.
			cmdVF6.Enabled = true;
			WebUtil.SetFocus(this.Page, cmdVF6, false);
		}
		
		private void cmdVF6_Click(object sender, System.EventArgs e) {        
			WebUtil.EnableAllControls(this.Page);
			// These assignments come after EnableAllControls. So for this request, cmdVF6 ends
			// disabled and txtVF1, txtVF2 and txtVF5 end read-only, whatever that call set.
			cmdVF6.Enabled = false;
			
			txtVF1.ReadOnly = true;
			txtVF2.ReadOnly = true;
			txtVF5.ReadOnly = true;
			WebUtil.SetFocus(this.Page, cmdVF7, false);
		}
		
		private void cmdVF7_Click(object sender, System.EventArgs e) {        
			long intTop, intLeft, intZOrder;
			string strMsg;
			
			// GetTop, GetLeft and GetZOrder results are held in long variables, and the message
			// lists Left before Top.
			intTop = WebUtil.GetTop(this.cmdVF7);
			intLeft = WebUtil.GetLeft(this.cmdVF7);
			intZOrder = WebUtil.GetZOrder(this.cmdVF7);
			strMsg = "This is the position of this button: Left (" + Convert.ToString(intLeft) + ") Top (" + Convert.ToString(intTop) + ") ZOrder (" + Convert.ToString(intZOrder) + ")";
			WebUtil.ShowMessageBox(this.Page, strMsg);
			WebUtil.SetFocus(this.Page, cmdVF8, false);
		}
		
		private void cmdVF8_Click(object sender, System.EventArgs e) {        
			// This moves cmdVF7, not the clicked button, to top 272, left 152 and z-order 2000,
			// then blinks cmdVF7.
			WebUtil.SetTop(this.cmdVF7, 272);
			WebUtil.SetLeft(this.cmdVF7, 152);
			WebUtil.SetZOrder(this.cmdVF7, 2000);
			WebUtil.BlinkControl(this.cmdVF7, Color.Pink, 3);
			WebUtil.SetFocus(this.Page, cmdVF9, false);
		}

		private void cmdVF9_Click(object sender, System.EventArgs e) {				
			DataUtil.LaunchEmailClient (Page, "info@demo-vendor.example", "I Love ASPXpand and want to buy it!", "Even put items in the body, like links: http://www.product-site.example !") ;
			WebUtil.SetFocus(this.Page, cmdVF10, false);
		}
		
		private void cmdVF10_Click(object sender, System.EventArgs e) {        
			WebUtil.ShowMessageBox(this.Page, "This is a basic version of the good ole MessageBox!");
			WebUtil.SetFocus(this.Page, cmdVF11, false);
		}
		
		private void cmdVF11_Click(object sender, System.EventArgs e) {        
			// ResizeWindow runs before MoveWindow, so the move is made with the window already at
			// 500 by 540.
			WebUtil.ResizeWindow(this.Page, 500, 540);
			WebUtil.MoveWindow(this.Page, WindowPosition.Left);
			WebUtil.SetFocus(this.Page, cmdVF12, false);
		}
		
		private void cmdVF12_Click(object sender, System.EventArgs e) {        
			WebUtil.MaximizeWindow(this.Page);
			WebUtil.SetFocus(this.Page, cmdVF13, false);
		}
		
		private void cmdVF13_Click(object sender, System.EventArgs e) {        
			WebUtil.OpenPrintDialog(this.Page);
			WebUtil.SetFocus(this.Page, cmdVF14, false);
		}
		
		private void cmdVF14_Click(object sender, System.EventArgs e) {        
			txtVF5.Text = "I have focus!";
			// Unlike every other SetFocus call here, this one passes true as its last argument.
			WebUtil.SetFocus(this.Page, txtVF5, true);
		}
		
		private void cmdDemo_Click(object sender, System.EventArgs e) {        
			// Opens VisFuncCode.html in a window named wVisFuncCode with 0, 0 and true, the same
			// pattern frmNonVisFunc's cmdDemo uses for its own listing.
			WebUtil.OpenNewWindow(this.Page, "VisFuncCode.html", 0, 0, true, "wVisFuncCode", false);
		}
		
		private void Button1_Click(object sender, System.EventArgs e) {        
			WebUtil.PrintPreview(this.Page);
		}
		
		private void Button2_Click(object sender, System.EventArgs e) {        
			// The address is passed without a scheme, unlike the one cmdVF1 adds to favorites.
			WebUtil.SetHomepage(this.Page, "www.library-vendor.example");
		}
	}
}
