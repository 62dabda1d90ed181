using System;
using System.Text;
using System.Web.UI;
using System.Web.UI.HtmlControls;
using System.Web.UI.WebControls;
using System.Drawing;

namespace Aspose.ASPXpand
{
	///
	/// <summary>
	/// Helper methods shared by the web controls.
	/// </summary>
	///
	internal sealed class ASPXpandUtil
	{
		/// <summary>
		/// Entries must be upper case, because IsSearchEngine compares them with the upper-cased
		/// user agent.
		/// </summary>
		private static readonly string[] BotNames = new string[]{
																	"GOOGLEBOT", "SIDEWINDER", "INKTOMI", "ZYBORG", "FAST-WEBCRAWLER", 
																	"LYCOS","SCOOTER", "NPBOT", "GIGABOT", "MSNBOT", "SEARCHSPIDER", 
																	"VAGABONDO", "ALMADEN", "CIPINETBOT", "QUEPASACREEP", "GAISBOT", 
																	"DOCOMO", "GRUB-CLIENT", "OPENBOT", "ASK JEEVES", "GIRAFABOT", "BAIDU"};

		///
		/// <summary>
		/// Replace single-quote as \'
		/// and drop all double-quotes.
		/// </summary>
		///
		internal static string GetScriptSafeString(string str)
		{
			// Each double quote is dropped and each single quote escaped, so it's "x" gives it\'s
			// x. str must not be null.
			string ss = "";
			string result = "";

			for (int i=0; i<str.Length; i++)
			{
				ss = str.Substring(i, 1);

				if (ss == "\"")
					continue;

				if (ss == "'")
					result += "\\'";
				else
					result += ss;
			}

			return result;
		}

			///
			/// <summary>
			/// Registers a startup script block on the page.
			/// </summary>
			///
			internal static void AppendJavaScript(Page page, string script,  
				string blockName, bool checkLicense)
			{
				// Startup scripts render at the end of the form, after its elements exist. A
				// second registration under the same blockName is ignored, so blockName keeps one
				// copy per page.
				if(checkLicense) DemoMark(page);
				
				if (script!=null && script.Length>0)
				{
					StringBuilder sb = new StringBuilder();
					sb.Append("<script language='javascript'  type='text/javascript'>");
					sb.Append(script);
					sb.Append("</script>");
					page.RegisterStartupScript(blockName,sb.ToString());
				}
			}

			///
			/// <summary>
			/// Registers a startup script block loaded by its script key.
			/// </summary>
			///
			internal static void AppendJavaScript(Page page, string scriptKey, 
				string[] parameters, string blockName)
			{
				// The block is fetched for the page's browser, and an unknown key throws
				// WebUtilException before anything is registered.
				AppendJavaScript(page, ScriptBlocks.GetInstance().GetBlock(scriptKey, 
					parameters, page), blockName, true);
			}

			///
			/// <summary>
			/// Registers a client script function block on the page.
			/// </summary>
			///
			internal static void AppendJavaScriptFunction(Page page, 
				string script, string blockName, bool checkLicense)
			{
				// Client script blocks render at the start of the form, so functions defined here
				// exist before startup scripts call them. The same blockName rule applies.
				if(checkLicense) DemoMark(page);
				
				if (script!=null && script.Length>0)
				{
					StringBuilder sb = new StringBuilder();
					sb.Append("<script language='javascript'  type='text/javascript'>");
					sb.Append(script);
					sb.Append("</script>");
					page.RegisterClientScriptBlock(blockName,sb.ToString());
				}
			}

			
			///
			/// <summary>
			/// Registers a client script function block loaded by its script key.
			/// </summary>
			///
			internal static void AppendJavaScriptFunction(Page page, 
				string scriptKey, string[] parameters, string blockName)
			{
				AppendJavaScriptFunction(page, ScriptBlocks.GetInstance().GetBlock(scriptKey, 
					parameters, page), blockName, true);
			}

			///
			/// <summary>
			/// Attaches a script to a client event of the web control.
			/// </summary>
			///
			internal static void RegisterJavaScriptEventHandler(
				WebControl webControl,
				JavaScriptEvent CONTROL_EVENT,
				string scriptBlock)
			{
				DemoMark(webControl.Page);

				if (CONTROL_EVENT.Equals(JavaScriptEvent.ONCLIENTCLICK))
					throw new ArgumentException("The Javascript event can not be set as ONCLICK.");
				
				string eventName = CONTROL_EVENT.ToString();
				
				// A ';' is appended unless the trimmed block already ends with one, so "a()"
				// becomes "a();" before being joined to other handlers.
				if (!scriptBlock.Trim().EndsWith(";")) scriptBlock += ";";

				// Attributes.Add replaces an existing value, so the new block is joined to the old
				// one to keep earlier handlers: "a();" then "b();" give "a();b();". Attributes are
				// kept in view state, so a block already there (set again on a postback) is not
				// joined twice.
				if ( webControl.Attributes[eventName] == null )
					webControl.Attributes.Add(eventName, scriptBlock);
				else if (webControl.Attributes[eventName].IndexOf(scriptBlock) < 0)
					webControl.Attributes.Add(eventName, webControl.Attributes[eventName].ToString()+scriptBlock);
			}

			///
			/// <summary>
			/// Attaches a script, loaded by its script key, to a client event of the web control.
			/// </summary>
			///
			internal static void RegisterJavaScriptEventHandler(
				WebControl webControl,
				JavaScriptEvent CONTROL_EVENT,
				string scriptKey,
				string[] parameters
				)
			{
				RegisterJavaScriptEventHandler(webControl, CONTROL_EVENT, 
					ScriptBlocks.GetInstance().GetBlock(scriptKey, parameters, webControl.Page));
			}
			
			///
			/// <summary>
			/// Sets an attribute of the web control, or appends the value
			/// if the attribute exists and is not to be overwritten.
			/// </summary>
			///
			internal static void AddAttributeToControl(WebControl webControl, 
				string attributeName, string value , bool overwrite)
			{
				if ( overwrite || webControl.Attributes[attributeName] == null)
					webControl.Attributes.Add(attributeName, value);
				else
				{
					// check if add if dumpliate.
					string tmp = webControl.Attributes[attributeName].ToString();
					// The value is appended only if it is not already a substring, so repeated
					// calls don't stack it. An empty value is never appended, since IndexOf("") is
					// 0.
					if (tmp.IndexOf(value)<0)
						webControl.Attributes.Add(attributeName, tmp+value);
				}
			}

			
			///
			/// <summary>
			/// Sets addValue to the attribute, or appends appendValue
			/// if the attribute exists and is not to be overwritten.
			/// </summary>
			///
			internal static void AddAttributeToControl(WebControl webControl, 
				string attributeName, string addValue, string appendValue, bool overwrite)
			{
				// The overwrite and null test is repeated here to pick which value goes in. The
				// inner call with true then always sets addValue.
				if ( overwrite || webControl.Attributes[attributeName] == null)
					AddAttributeToControl(webControl, attributeName, addValue, true);
				else
					AddAttributeToControl(webControl, attributeName, appendValue, false);
			}
			
			///
			/// <summary>
			/// Same as above, with the values loaded by their script keys.
			/// </summary>
			///
			internal static void AddAttributeToControl(WebControl webControl, 
				string attributeName, string addKey, string[] addParams, 
				string appendKey, string[] appendParams, bool overwrite)
			{
				AddAttributeToControl(webControl, attributeName, 
					ScriptBlocks.GetInstance().GetBlock(addKey, addParams, webControl.Page), 
					ScriptBlocks.GetInstance().GetBlock(appendKey, appendParams, webControl.Page),
					overwrite);
			}

			///
			/// <summary>
			/// Same as above, using one script key for adding and appending.
			/// </summary>
			///
			internal static void AddAttributeToControl(WebControl webControl,
				string attributeName,string key, string[] parameters, bool overwrite)
			{
				AddAttributeToControl(webControl, attributeName, key, parameters, 
					key, parameters, overwrite);
			}
			///
			/// <summary>
			/// Returns the complete client ID of the control.
			/// </summary>
			///
			internal static string GetFullControlID(Control control)
			{
				return control.ClientID;
			}

			///
			/// <summary>
			/// (Obsolesce) Builds the complete ID of a
			/// HtmlControl/WebControl/userControl from its naming containers,
			/// such as MyPage:Panel1:Label1
			/// </summary>
			///
			private static string GetControlFullID_Obsolesce(Control control, string spliter)
			{
				// UserControl doesn't contain ID, we dont' care them.
				if (control == null)
					return null;

				// With ":" as spliter, Label1 inside Panel1 gives "Panel1:Label1". The page and
				// unnamed controls yield null, which ends the prefix.
				string id = control.ID;
				string parentID = null;
				string slash = spliter;

				// page contain id , but we dont' want page.
				if (id == null || control.ID.Equals(control.Page.ID))
				{
					return null;
				}

				// check if control's parent contain ID, if none, we just return itration.
				parentID = GetControlFullID_Obsolesce(control.NamingContainer, spliter);
				
				// to get control complete id.
				if (parentID != null)
					id = parentID + slash + id;
				
				return id;
			}
			
			#region Some Tools for WebControls

			///
			/// <summary>
			/// Returns the numeric value of a style item of the web control.
			/// </summary>
			///
			internal static long GetStyleValueFromItem(WebControl webControl, string styleKey)
			{
				// Convert.ToInt64 rounds the parsed double to the nearest whole number, halves to
				// even: "2.5" gives 2 and "3.5" gives 4.
				string styleValue = GetStyleValue(webControl, styleKey);
				styleValue = DataUtil.GetDigit(styleValue);

				// in order to convert "50.00000px" to int, we need Double in between.
				// else System will raise a convert-exception.
				return Convert.ToInt64(double.Parse(styleValue));
			}

			///
			/// <summary>
			/// Returns the value of styleKey in the style attribute of the control,
			/// or an empty string if not found.
			/// </summary>
			///
			internal static string GetStyleValue(WebControl control, string styleKey)
			{
				string style;
				string ret = "";
				
				// The style text is upper-cased before the search, so styleKey must be passed in
				// upper case to match. A control with no style attribute gives "".
				style = (control.Attributes["style"] ?? "").ToUpper();

				int pos = style.IndexOf(styleKey);
				
				if (pos>=0)
				{
					// With style "WIDTH:100PX;HEIGHT:20PX" and key "WIDTH", the value starts one
					// past the key, skipping the colon, and runs to the ';' or the end, giving
					// "100PX" and, for key "HEIGHT", "20PX".
					int pos2 = style.IndexOf(";",pos+1);

					if ( pos2 == -1)
						ret = style.Substring( (pos+styleKey.Length)+1);				
					else
						ret = style.Substring( (pos+styleKey.Length)+1, pos2-(pos+styleKey.Length)-1);
				}
				return ret.Trim();
			}
			#endregion

			///
			/// <summary>
			/// Sets the tab index of the web controls on the page to -1.
			/// </summary>
			///
			internal static void ClearTabOrder(Page page)
			{
				// Only two levels are touched: the WebControls directly inside top-level page
				// controls that have an ID. Deeper controls keep their tab index.
				foreach (Control control in page.Controls)
				{	
					if (control!=null && control.ID!=null)
					{
						WebControl wc = null;
						foreach(Control c in control.Controls)
						{
							if ((wc = c as WebControl)!=null)
								wc.TabIndex = -1;
						}
					}
				}				
			}

			///
			/// <summary>
			/// Shows the evaluation mark on the page when unlicensed.
			/// </summary>
			///
			internal static void DemoMark(Page page)
			{
				// Only the UnLicensed state shows the mark here. UIDemoMark shows its script for
				// every state other than Licensed.
				if (LicenseCore.GetLicenseState() == LicenseState.UnLicensed)
				{					
					// If no form is found, the alert script is registered with checkLicense false.
					// Passing true would call DemoMark again from inside DemoMark, with no end.
					HtmlForm theForm = GetFormFromPage(page);

					// can't find form, we need this crowbar.
					if (theForm == null)
					{
						//  tell User to put Label : MustHave777 in form, or
						// tell caontainer html developer to put a to form to this page.
						AppendJavaScript(page, ScriptBlocks.GetInstance().GetBlock(ScriptName.DEMO_MARK_ALERT, page), "MustHave777Alert", false);
					}
					else
					{
						// we found form.
						Label label = theForm.FindControl("MustHave777") as Label;

						// for /LB/Panel/multiple-form situations .
						// or multiple source control of the page where it is in master-page
						// or sub-sub control
						if (label == null)
						{
							// we dont' need to add anything , just create a label!!!!!!!
							label = new Label();
							// The fixed ID lets FindControl find this label on later calls, so one
							// label per form is reused instead of being added again.
							label.ID = "MustHave777";
							label.Visible = true;
							label.BackColor = Color.DarkBlue;
							label.ForeColor=Color.Cyan;
							label.Style["Position"] = "Absolute";
							label.Style["Top"] = "20px";
							label.Style["Left"] = "20px";
							label.Text = "ASPXpand - Evaluation Version";
							label.Attributes.Add("onClick","self.location = 'http://www.product-site.example/Products/ASPXpand/';");

							try
							{
								// Adding to the form's Controls can throw, for example when that
								// collection can't be modified. The alert script is shown instead.
								theForm.Controls.Add(label);
							}
							catch
							{
								// checkLicense is false here for the same reason as above, so this
								// does not re-enter DemoMark.
								AppendJavaScript(page, ScriptBlocks.GetInstance().GetBlock(ScriptName.DEMO_MARK_ALERT,  
									page), "MustHave777Alert", false);
							}
						}
						else
						{
							//Re-Config it.....
							label = theForm.FindControl("MustHave777") as Label;
							// An existing label has its look and text set again here, so whatever
							// was set in markup is replaced by these values.
							label.Visible = true;
							label.BackColor = Color.DarkBlue;
							label.ForeColor=Color.Cyan;
							label.Style["Position"] = "Absolute";
							label.Style["Top"] = "20px";
							label.Style["Left"] = "20px";
							label.Text = "ASPXpand - Evaluation Version";		
							label.Attributes.Add("onClick","self.location = 'http://www.product-site.example/Products/ASPXpand/';");
						}
					}
				} //end demoMark context
			}

			///
			/// <summary>
			/// Finds the HtmlForm in the collection, checking the
			/// containers' ControlCollection recursively if asked to.
			/// Returns null if can't find form.
			/// </summary>
			///
			private static HtmlForm GetFormFromCollection(ControlCollection controlCollection, bool recursion)
			{
				// Inner 1st level.
				foreach (Control control in controlCollection)
				{
					// The match is on a type name containing "HTMLFORM". Every control at one
					// level is checked before any is searched deeper, so a form nearer the top
					// wins.
					System.Type controlType = control.GetType();
					
					// no , not the leaf.
					if ( controlType.FullName.ToUpper().IndexOf("HTMLFORM") >= 0 )
					{
						return control as HtmlForm;
					}

					controlType = null;
				}

				// if it wants to go deeper.
				if (recursion)
				{
					HtmlForm leaf = null;
					foreach (Control control in controlCollection)
					{
						// The search stops at the first subtree holding a form. The result is null
						// when none does.
						leaf = GetFormFromCollection(control.Controls, true);
						if (leaf != null)
						{
							break;
						}
							
					}
					
					return leaf;
				}
				else
					return null;
			}

			///
			/// <summary>
			/// Finds the HtmlForm of the page, null if none found.
			/// </summary>
			///
			internal static HtmlForm GetFormFromPage(Page page)
			{
				// The cheapest search comes first: the page's children, then their children, and
				// only then the whole tree.
				HtmlForm theForm = null;
				
				// quick search this...1 level only.
				for(int i=0; i<=page.Controls.Count-1; ++i)
				{
					System.Type pageObj = page.Controls[i].GetType();
					
					// the child has HtmlForm, return.
					if ( pageObj.FullName.ToUpper().IndexOf("HTMLFORM") >= 0 )
					{
						theForm = page.Controls[i] as HtmlForm;
						break;
					}

					// null out for next try.
					pageObj = null;
				}				
				
				// if nothing found,let's find 2nd level child....
				if (theForm == null)
				{
					foreach(Control pageChild in page.Controls)
					{
						// search for each children.					
						for (int i=0; i<pageChild.Controls.Count; ++i)
						{
							System.Type childObj = pageChild.Controls[i].GetType();

							if ( childObj.FullName.ToUpper().IndexOf("HTMLFORM") >= 0 )
							{
								theForm = pageChild.Controls[i] as HtmlForm;
								break;
							}

							childObj = null;
						}

						if (theForm != null)
							return theForm;
					}
				}

				// search the whole control tree.
				return GetFormFromCollection(page.Controls, true);
			}

			///
			/// <summary>
			/// Returns the color in HTML form.
			/// </summary>
			///
			internal static string GetHtmlColor(System.Drawing.Color color)
			{
				// ToHtml gives a name for named colors, such as "Red", and #RRGGBB otherwise.
				// RGBToHex always gives the hex form.
				return System.Drawing.ColorTranslator.ToHtml(color);
			}

			///
			/// <summary>
			/// Returns the RGB part of the color as #RRGGBB.
			/// </summary>
			///
			internal  static string RGBToHex(System.Drawing.Color myColor)
			{
				// ToArgb packs alpha into the top byte. The mask drops it and X6 pads to six
				// digits: Color.FromArgb(128, 255, 0, 16) gives 0x80FF0010, masked to 0xFF0010,
				// "#FF0010". Pure blue gives "#0000FF".
				int iColor = myColor.ToArgb();
				return String.Format("#{0:X6}", (iColor & 0xFFFFFF));
			}

			///
			/// <summary>
			/// Returns true if the request is from a Search Engine.
			/// </summary>
			///
			internal static bool IsSearchEngine(System.Web.HttpContext context)
			{
				if (context == null || context.Request == null)
					return false;

				string userAgent = context.Request.UserAgent;
				
				// A request without a User-Agent header counts as not from a search engine.
				if (userAgent==null)
					return false;

				for(int i=0; i<BotNames.Length; i++)
				{
					// Both sides are upper case, so the match ignores case. An entry matches
					// anywhere in the agent string.
					if (userAgent.ToUpper().IndexOf(BotNames[i]) >= 0)
						return true;
				}

				return false;
			}

			///
			/// <summary>
			/// Registers the evaluation mark script when not licensed.
			/// </summary>
			///
			internal static void UIDemoMark(Page page)
			{
				if (LicenseCore.GetLicenseState() != LicenseState.Licensed)
				{
					string jsFunction = "<script type=\"text/javascript\">"+ScriptBlocks.GetInstance().GetBlock(ScriptName.UI_DEMO_MARK, page)+"</script>";
					// The block name is fixed, so the mark is registered once per page however
					// many controls call this.
					page.RegisterStartupScript("UI_DEMO_MARK", jsFunction);
				}
			}

			///
			/// <summary>
			/// Builds the style string from the style collection of a control,
			/// null if the collection is empty.
			/// </summary>
			///
			internal static string BuildStringFromStyle(System.Web.UI.CssStyleCollection style)
			{
				// Returns null, not an empty string, when the collection is empty. Otherwise
				// {color: red, width: 5px} gives "color:red;width:5px;", with a trailing ';'.
				if (style.Count == 0) return null;

				StringBuilder sb = new StringBuilder();

				foreach (string key in style.Keys)
				{
					sb.Append(key + ":" + style[key] + ";");
				}
				
				return sb.ToString();
			}
		}
}
