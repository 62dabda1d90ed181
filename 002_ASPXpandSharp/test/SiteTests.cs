using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

namespace ASPXpandSharp.Tests
{
	/// <summary>
	/// The C# demo site, served once for all the site tests.
	/// </summary>
	public sealed class CSharpSite : SiteHost
	{
		public CSharpSite() : base("002_ASPXpandSharp/src") { }
	}

	/// <summary>
	/// Each page job of the C# demo site, run as a browser runs it: GET the page, post back a
	/// button, and look at what the response holds.
	/// </summary>
	public class SiteTests : IClassFixture<CSharpSite>
	{
		private readonly CSharpSite site;

		public SiteTests(CSharpSite site)
		{
			this.site = site;
		}

		/// <summary>
		/// GETs the page and clicks the button: the response must hold each expected text (split
		/// at '|'), which the page did not hold before the click.
		/// </summary>
		private SitePage Click(string path, string button, string expected, params string[] namesAndValues)
		{
			SitePage page = site.Get(path);
			SitePage clicked = site.Click(page, button, namesAndValues);
			foreach (string text in expected.Split('|'))
			{
				Assert.DoesNotContain(text, page.Html);
				Assert.Contains(text, clicked.Html);
			}
			return clicked;
		}

		[Theory]
		[InlineData("Default.aspx", null)]
		[InlineData("frmDataEntry.aspx", null)]
		[InlineData("frmVisFunc.aspx", null)]
		[InlineData("frmNonVisFunc.aspx", "cmdNVF1")]
		[InlineData("frmChild.aspx", null)]
		[InlineData("NewStyleDemo.aspx", null)]
		[InlineData("ModalForm.aspx", null)]
		[InlineData("runchars.aspx", null)]
		public void EveryPageIsUtf8AndShowsTheEvaluationMark(string path, string button)
		{
			SitePage page = site.Get(path);
			if (button != null)
				page = site.Click(page, button);

			Assert.Equal(200, page.Status);
			Assert.Equal("text/html; charset=utf-8", page.Headers["Content-Type"]);
			Assert.Matches("<span id=\"MustHave777\"[^>]*>ASPXpand - Evaluation Version</span>", page.Html);
		}

		[Theory]
		[InlineData("cmdDef1", "window.showModalDialog('frmDataEntry.aspx',window,'dialogWidth:430px;dialogHeight:330px;resizable:no')")]
		[InlineData("cmdDef2", "('frmVisFunc.aspx','wVisFunc',(false?")]
		[InlineData("cmdDef3", "window.showModalDialog('frmNonVisFunc.aspx',window,'dialogWidth:335px;dialogHeight:215px;resizable:yes')")]
		public void DefaultButtonsOpenTheirPages(string button, string script)
		{
			SitePage page = Click("Default.aspx", button, script);

			Assert.Contains("alert('This function is not allowed!');return false;", page.Html);
		}

		[Theory]
		[InlineData("frmDataEntry.aspx", "DataEntryCode.html")]
		[InlineData("frmVisFunc.aspx", "VisFuncCode.html")]
		[InlineData("frmNonVisFunc.aspx", "NonVisFuncCode.html")]
		public void CodeButtonsOpenTheCodePage(string path, string file)
		{
			Click(path, "cmdDemo", "('" + file + "','w" + file.Replace(".html", "',(true?"));

			Assert.Contains("WebUtil.", site.Get(file).Html);
		}

		[Fact]
		public void DataEntryCarriesItsSetupScripts()
		{
			SitePage page = site.Get("frmDataEntry.aspx");

			Assert.Contains("getElementById('txtDE2')", page.Tag("txtDE1"));
			Assert.Contains("getElementById('cmdDE1')", page.Tag("cmbDE2"));
			Assert.Contains("getElementById('txtDE1')", page.Tag("cmdDE1"));
			Assert.Contains("HighLightControl(this,true,'#FFFFE0')", page.Tag("cmdDE1"));
			Assert.Contains("CheckRequiredField(this,0,'Do not forget to enter a LAST NAME!')", page.Tag("txtDE2"));
			Assert.Contains("CheckRequiredField(this,1,'Do not forget to enter a Zip Code!')", page.Tag("txtDE7"));
			Assert.Contains("MaskKeyPress(this,event,'(###) ###-#### X###')", page.Tag("txtDE3"));
			Assert.Contains("MaskKeyPress(this,event,'##/##/####')", page.Tag("txtDE4"));
			Assert.Contains("NumberOnly(event,false,true)", page.Tag("txtDE7"));
			Assert.Contains("AutoCompleteKeyUp(this,'cmbDE2',false,true,event)", page.Tag("txtDE8"));
			Assert.Contains("AutoCompleteChange(this,'txtDE8')", page.Tag("cmbDE2"));
			Assert.Contains("AutoDropCombo(this,true)", page.Tag("cmbDE1"));
			Assert.Contains("AutoDropCombo(this,false)", page.Tag("cmbDE2"));
			Assert.Contains("t.value='This is a test of a fade message...';t.style.color='#FF0000'", page.Html);
			Assert.Contains("on(t,'focus',end);on(t.form,'submit',end);", page.Html);
			Assert.Contains("getElementById('txtDE5'),d='Default Message: Here you will see a fade message!'", page.Html);
			Assert.Contains("BlinkControl('lblMsg','#E0FFFF',3);", page.Html);
			Assert.Contains("t.value.toUpperCase()", page.Html);
			string states = page.Html.Substring(page.Html.IndexOf("id=\"cmbDE1\""));
			Assert.Equal("AR CA GA KY LA MS NY OK TX", string.Join(" ",
				Regex.Matches(states, "<option value=\"(..)\"").Cast<Match>().Take(9).Select(m => m.Groups[1].Value)));
		}

		[Fact]
		public void DataEntrySaveListsTheErrorsOrCloses()
		{
			SitePage page = site.Get("frmDataEntry.aspx");

			Assert.Contains("alert('The following errors are on the form:  * Missing Last Name * Invalid Date of Birth * Missing Zip Code');document.getElementById('txtDE2').focus();",
				site.Click(page, "cmdDE1").Html);
			Assert.Contains("alert('All data has been saved! (Not Really)');window.close();",
				site.Click(page, "cmdDE1", "txtDE2", "SMITH", "txtDE4", "01/02/1990", "txtDE7", "12345").Html);
		}

		[Fact]
		public void DataEntryCancelConfirmsThenCloses()
		{
			SitePage page = Click("frmDataEntry.aspx", "cmdDE2", "alert('No data has been saved!');window.close();");

			Assert.Contains("if(!confirm('Are you sure you wish to cancel?'))return false;", page.Tag("cmdDE2"));
		}

		[Fact]
		public void VisFuncCarriesItsSetupScripts()
		{
			SitePage page = site.Get("frmVisFunc.aspx");

			Assert.Contains("getElementById('txtVF1')", page.Tag("txtVF5"));
			Assert.Contains("getElementById('cmdVF6');if(n&&!n.disabled)", page.Tag("cmdVF5"));
			Assert.Contains("HighLightControl(this,true,'#FF0000')", page.Tag("txtVF5"));
			Assert.Contains("ToolTipShow(event,'This is a test of the scrolling tool-tip','#0000CD','#00FFFF',10,'Verdana,Tahoma',90,false,200,true)", page.Tag("txtVF1"));
			Assert.Contains("ToolTipBottomShow('<B>This is a bottom scrolling tool-tip!", page.Tag("txtVF2"));
			Assert.Contains("ToolTipTopRightShow('<B>Add To Favorites</B>", page.Tag("cmdVF1"));
			Assert.Contains("WordCount(this,'txtVF3',true,true)", page.Tag("txtVF4"));
			Assert.Contains("WordCount(document.getElementById('txtVF4'),'txtVF3',true,true);", page.Html);
			Assert.Contains("document.oncontextmenu=function(){return false;};", page.Html);
			Assert.Contains("document.onselectstart=function(){return false;};", page.Html);
			Assert.Contains("if('Center'=='Center')", page.Html);
			Assert.Contains("document.getElementById('cmdVF1').focus();", page.Html);
		}

		[Fact]
		public void VisFuncReadsThePositionFromTheMarkupThenSetsIt()
		{
			Click("frmVisFunc.aspx", "cmdVF7", "alert('This is the position of this button: Left (190) Top (140) ZOrder (10)');");

			SitePage moved = site.Click(site.Get("frmVisFunc.aspx"), "cmdVF8");
			Assert.Contains("BlinkControl('cmdVF7','#FFC0CB',3);", moved.Html);
			Assert.Contains("alert('This is the position of this button: Left (152) Top (272) ZOrder (2000)');",
				site.Click(moved, "cmdVF7").Html);
		}

		[Fact]
		public void VisFuncDisablesThenEnablesEveryControl()
		{
			SitePage page = site.Get("frmVisFunc.aspx");
			string[] enabled = Enabled(page);
			Assert.Equal(21, enabled.Length);

			SitePage disabled = site.Click(page, "cmdVF5");
			Assert.Equal(new[] { "cmdVF6" }, Enabled(disabled));

			SitePage reenabled = site.Click(disabled, "cmdVF6");
			Assert.Equal(enabled, Enabled(reenabled));
			Assert.Contains("readonly=", reenabled.Tag("txtVF5"));
		}

		private static string[] Enabled(SitePage page)
		{
			return Regex.Matches(page.Html, "<(input|select|textarea) [^>]*?name=\"(?!__)(\\w+)\"").Cast<Match>()
				.Select(m => m.Groups[2].Value).Where(n => !page.Tag(n).Contains("disabled=")).ToArray();
		}

		[Theory]
		[InlineData("cmdVF1", "window.external.AddFavorite('http://www.demo-vendor.example','Demo Vendor Software');")]
		[InlineData("cmdVF2", "BlinkControl('txtVF5','#FFC0CB',3);")]
		[InlineData("cmdVF3", "window.showModelessDialog('frmChild.aspx',window,'dialogWidth:240px;dialogHeight:140px;resizable:no')")]
		[InlineData("cmdVF4", "('frmForceDownload.aspx','ForceDownload',(false?")]
		[InlineData("cmdVF9", "'mailto:info@demo-vendor.example?subject=I Love ASPXpand and want to buy it!&body=")]
		[InlineData("cmdVF10", "alert('This is a basic version of the good ole MessageBox!');")]
		[InlineData("cmdVF11", "ResizeParentLevelWindow(500,540);|if('Left'=='Center')")]
		[InlineData("cmdVF12", "top.resizeTo(screen.availWidth,screen.availHeight);")]
		[InlineData("cmdVF13", "window.print();")]
		[InlineData("cmdVF14", "var c=document.getElementById('txtVF5');c.focus();c.select();")]
		[InlineData("Button1", "PrintPreviewWB.ExecWB(7,1)")]
		[InlineData("Button2", "setHomePage('www.library-vendor.example')")]
		public void VisFuncButtonsRegisterTheirScripts(string button, string script)
		{
			Click("frmVisFunc.aspx", button, script);
		}

		[Fact]
		public void NonVisFuncTimerCountsEachTimedPostBackAndStops()
		{
			SitePage page = site.Click(site.Get("frmNonVisFunc.aspx"), "cmdNVF1");
			Assert.Contains("value=\"Stop Timer\"", page.Tag("cmdNVF1"));
			Assert.Contains("setTimeout(function(){document.forms[0].submit();},500);", page.Html);

			page = site.Click(page, null);
			Assert.Contains("value=\"1\"", page.Tag("txtNVF1"));
			Assert.Contains("setTimeout(function(){document.forms[0].submit();},3000);", page.Html);
			page = site.Click(page, null);
			Assert.Contains("value=\"2\"", page.Tag("txtNVF1"));

			page = site.Click(site.Click(page, "cmdNVF1"), null);
			Assert.Contains("value=\"Start Timer\"", page.Tag("cmdNVF1"));
			Assert.Contains("value=\"2\"", page.Tag("txtNVF1"));
			Assert.DoesNotContain("setTimeout", page.Html);
		}

		[Theory]
		[InlineData("frmChild.aspx", "cmdChild1", "<script language='javascript'  type='text/javascript'>window.close();")]
		[InlineData("frmChild.aspx", "cmdChild2", "alert('Example: All information has been saved!');window.close();")]
		[InlineData("frmChild.aspx", "cmdChild3", "alert('Watch the bottom Text Box!');opener.document.Form1.txtVF5.value = 'Changed from Child'; opener.document.Form1.txtVF5.focus(); opener.document.Form1.txtVF5.select();;window.close();")]
		[InlineData("frmNonVisFunc.aspx", "cmdNVF2", "<script language='javascript'  type='text/javascript'>window.close();")]
		public void CloseButtonsCloseTheWindow(string path, string button, string script)
		{
			Click(path, button, script);
		}

		[Fact]
		public void ForceDownloadSendsTheZip()
		{
			SitePage page = site.Get("frmForceDownload.aspx");

			Assert.Equal(File.ReadAllBytes(Path.Combine(site.SiteDir, "TopSecret.zip")), page.Bytes);
			Assert.Equal("Zip / WinZip", page.Headers["Content-Type"]);
			Assert.Contains("filename = TopSecret.zip", page.Headers["Content-Disposition"]);
		}

		[Theory]
		[InlineData("Button1", "document.body.setHomePage('http://127.0.0.1/')")]
		[InlineData("Button2", "alert('Press Ctrl+D to add http://127.0.0.1/ (http://127.0.0.1/) to your bookmarks.')")]
		[InlineData("Button3", "document.title='http://127.0.0.1/';")]
		[InlineData("Button4", "window.status='http://127.0.0.1/';")]
		[InlineData("Button7", "window.ModalFormFields=['txtv1','ddlv2','txtv3'];if(window.showModalDialog)window.showModalDialog('ModalForm.aspx',window,'dialogWidth:420px;dialogHeight:330px;resizable:yes')")]
		[InlineData("btnTestForScript", "disabled=\"disabled\" id=\"btnTestForScript\"")]
		public void NewStyleDemoButtonsRegisterTheirScripts(string button, string script)
		{
			Click("NewStyleDemo.aspx", button, script, "TextBox1", "http://127.0.0.1/");
		}

		[Fact]
		public void ModalFormTradesItsFieldsAndClosesWithTheCallersScript()
		{
			SitePage page = Click("ModalForm.aspx", "Button1", "alert('The values will be passed back to parent page and the script will enabled the button on the parent page.');window.dialogArguments.document.getElementById(\"btnTestForScript\").disabled = false;;window.close();");

			Assert.Contains("var mine=['v1','v2','v3'],theirs=o.ModalFormFields;", page.Html);
			Assert.Contains("AutoCompleteKeyUp(this,'DropDownList1',false,true,event)", page.Tag("v2"));
			Assert.Contains("ONPASTE=\"return false;\"", page.Tag("v2"));
		}

		[Fact]
		public void RuncharsBoxTakesLettersOnly()
		{
			Assert.Contains("ONKEYPRESS=\"return CharOnly(event);\"", site.Get("runchars.aspx").Tag("TextBox1"));
		}
	}
}
