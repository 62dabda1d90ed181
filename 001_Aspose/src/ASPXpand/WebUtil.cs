using System;
using System.Collections.Generic;
using System.Drawing;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Aspose.ASPXpand
{
	/// <summary>
	/// 	Provides the client-script helpers for pages and web controls.
	/// </summary>
	public sealed class WebUtil
	{
		/// <summary>
		/// 	Private constructor.
		/// </summary>
		private WebUtil()
		{ }

		#region Helpers

		private static string Safe(string text)
		{
			return ASPXpandUtil.GetScriptSafeString(text);
		}

		private static string Bool(bool value)
		{
			return value ? "true" : "false";
		}

		private static string Feature(string name, bool value)
		{
			return name + "=" + (value ? "yes" : "no");
		}

		private static void AddFunction(Page page, string key)
		{
			// The key is the block name, so a function is registered once per page.
			ASPXpandUtil.AppendJavaScriptFunction(page, key, null, key);
		}

		private static void AddHandler(WebControl control, JavaScriptEvent controlEvent, string key, params string[] parameters)
		{
			ASPXpandUtil.RegisterJavaScriptEventHandler(control, controlEvent, key, parameters);
		}

		private static string DialogScript(string method, string url, int width, int height, bool resizable)
		{
			// Browsers without the dialog method get a popup window of the same size.
			url = Safe(url);
			return "if(window." + method + ")window." + method + "('" + url + "',window,'dialogWidth:" + width
				+ "px;dialogHeight:" + height + "px;" + Feature("resizable", resizable).Replace('=', ':') + "');else window.open('" + url
				+ "','_blank','width=" + width + ",height=" + height + "," + Feature("resizable", resizable) + "');";
		}

		private static string ClientIDList(WebControl[] fields)
		{
			// The client IDs as the items of a script array: 'a','b'.
			string[] ids = new string[fields.Length];
			for (int i = 0; i < fields.Length; i++)
				ids[i] = "'" + fields[i].ClientID + "'";
			return String.Join(",", ids);
		}

		private static void SetEnabled(ControlCollection controls, bool enabled)
		{
			foreach (Control control in controls)
			{
				WebControl webControl = control as WebControl;
				if (webControl != null)
					webControl.Enabled = enabled;
				SetEnabled(control.Controls, enabled);
			}
		}

		#endregion Helpers

		#region Page behaviour

		/// <summary>
		/// 	Stops the context menu of the page from opening.
		/// </summary>
		/// <param name="page">The Page object.</param>
		public static void PreventRightClick(Page page)
		{
			ASPXpandUtil.AppendJavaScript(page, ScriptName.PREVENT_RIGHT_CLICK_SILENT, null, "PreventRightClick");
		}

		/// <summary>
		/// 	Stops the context menu of the page from opening and shows a message instead.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="message">The message to show.</param>
		public static void PreventRightClick(Page page, string message)
		{
			ASPXpandUtil.AppendJavaScript(page, ScriptName.PREVENT_RIGHT_CLICK, new string[] { Safe(message) }, "PreventRightClick");
		}

		/// <summary>
		/// 	Stops the text of the page from being selected.
		/// </summary>
		/// <param name="page">The Page object.</param>
		public static void PreventSelecting(Page page)
		{
			ASPXpandUtil.AppendJavaScript(page,
				"document.onselectstart=function(){return false;};document.body.style.userSelect='none';",
				"PreventSelecting", true);
		}

		/// <summary>
		/// 	Cancels pasting into the text box.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="textBox">The TextBox.</param>
		public static void PreventPasting(Page page, TextBox textBox)
		{
			ASPXpandUtil.RegisterJavaScriptEventHandler(textBox, JavaScriptEvent.ONPASTE, "return false");
		}

		/// <summary>
		/// 	Turns the letters typed into the text boxes of the page to upper case.
		/// </summary>
		/// <param name="page">The Page object.</param>
		public static void ForceUpperCase(Page page)
		{
			ASPXpandUtil.AppendJavaScript(page, ScriptName.ALL_CAPS, null, "AllCaps");
		}

		/// <summary>
		/// 	Sets the order in which Tab moves among the controls, the last going back to the
		/// 	first, and the background colour of the control that has the focus.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="controlIDs">The IDs of the controls, in tab order.</param>
		/// <param name="focusColor">The background colour of the focused control.</param>
		/// <param name="clearTabOrder">Whether the tab index of the other controls is cleared first.</param>
		public static void SetupTabOrder(Page page, string[] controlIDs, Color focusColor, bool clearTabOrder)
		{
			if (clearTabOrder)
				ASPXpandUtil.ClearTabOrder(page);

			// IDs that name no web control on the page are left out of the ring.
			List<WebControl> controls = new List<WebControl>();
			foreach (string id in controlIDs)
			{
				WebControl control = page.FindControl(id) as WebControl;
				if (control != null)
					controls.Add(control);
			}

			AddFunction(page, ScriptName.HIGHLIGHT_CONTROL_FUNCTION);
			string color = ASPXpandUtil.RGBToHex(focusColor);
			for (int i = 0; i < controls.Count; i++)
			{
				WebControl next = controls[(i + 1) % controls.Count];
				AddHandler(controls[i], JavaScriptEvent.ONKEYDOWN, ScriptName.SETUP_TABORDER_ONKEYDOWN, next.ClientID);
				AddHandler(controls[i], JavaScriptEvent.ONFOCUS, ScriptName.SETUP_TABORDER_ONFOCUS, color);
				AddHandler(controls[i], JavaScriptEvent.ONBLUR, ScriptName.SETUP_TABORDER_ONBLUR);
			}
		}

		/// <summary>
		/// 	Makes the text box a required field: the message is shown when its value is
		/// 	missing or not of the required type.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="textBox">The TextBox.</param>
		/// <param name="requiredType">The kind of value required.</param>
		/// <param name="message">The message to show.</param>
		/// <param name="checkOnSubmit">
		/// 	true to check when the form is submitted, and stop it; false to check when the
		/// 	text box loses the focus.
		/// </param>
		public static void SetRequiredField(Page page, TextBox textBox, RequiredType requiredType, string message, bool checkOnSubmit)
		{
			AddFunction(page, ScriptName.REQUIRED_FIELD_FUNCTION);
			string type = ((int)requiredType).ToString();
			if (checkOnSubmit)
				ASPXpandUtil.AppendJavaScript(page, ScriptName.REQUIRED_FIELD_WITH_VALIDATOR_CHECK,
					new string[] { textBox.ClientID, type, Safe(message) }, "RequiredField_" + textBox.ClientID);
			else
				AddHandler(textBox, JavaScriptEvent.ONBLUR, ScriptName.REQUIRED_FIELD_CHECK, type, Safe(message));
		}

		/// <summary>
		/// 	Sets an input mask on the text box: '#' takes a digit, other characters of the mask
		/// 	are inserted as typing reaches them.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="textBox">The TextBox.</param>
		/// <param name="mask">The mask, such as "##/##/####".</param>
		public static void SetMask(Page page, TextBox textBox, string mask)
		{
			AddFunction(page, ScriptName.MASK_EDIT_FUNCTIONS);
			AddHandler(textBox, JavaScriptEvent.ONKEYPRESS, ScriptName.UI_XTEXTBOX_SETMASK, Safe(mask));
		}

		/// <summary>
		/// 	Lets only digits be typed into the text box.
		/// </summary>
		/// <param name="textBox">The TextBox.</param>
		/// <param name="allowDecimal">Whether '.' is accepted.</param>
		/// <param name="allowNegative">Whether '-' is accepted.</param>
		public static void SetupForNumberOnly(TextBox textBox, bool allowDecimal, bool allowNegative)
		{
			AddFunction(textBox.Page, ScriptName.SETUP_FOR_NUMBER_ONLY_FUNCTION);
			AddHandler(textBox, JavaScriptEvent.ONKEYPRESS, ScriptName.SETUP_FOR_NUMBER_ONLY_ONKEYPRESS,
				Bool(allowDecimal), Bool(allowNegative));
		}

		/// <summary>
		/// 	Lets only letters be typed into the text box.
		/// </summary>
		/// <param name="textBox">The TextBox.</param>
		public static void SetupForCharOnly(TextBox textBox)
		{
			AddFunction(textBox.Page, ScriptName.SETUP_FOR_CHAR_ONLY_FUNCTION);
			AddHandler(textBox, JavaScriptEvent.ONKEYPRESS, ScriptName.SETUP_FOR_CHAR_ONLY_ONKEYPRESS);
		}

		/// <summary>
		/// 	Selects the first item of the list that starts with the text typed, and fills the
		/// 	text box with it, ignoring case.
		/// </summary>
		/// <param name="textBox">The TextBox.</param>
		/// <param name="dropDownList">The DropDownList.</param>
		public static void SetupAutoComplete(TextBox textBox, DropDownList dropDownList)
		{
			SetupAutoComplete(textBox, dropDownList, false, true);
		}

		/// <summary>
		/// 	Selects the first item of the list that starts with the text typed; picking an item
		/// 	writes its text into the text box.
		/// </summary>
		/// <param name="textBox">The TextBox.</param>
		/// <param name="dropDownList">The DropDownList.</param>
		/// <param name="caseSensitive">Whether the case of the text counts.</param>
		/// <param name="completeText">Whether the text box is filled with the item's text.</param>
		public static void SetupAutoComplete(TextBox textBox, DropDownList dropDownList, bool caseSensitive, bool completeText)
		{
			AddFunction(textBox.Page, ScriptName.SETUP_AUTOCOMPLETE_FUNCTION);
			AddHandler(textBox, JavaScriptEvent.ONKEYUP, ScriptName.SETUP_AUTOCOMPLETE_TEXT_KEYUP,
				dropDownList.ClientID, Bool(caseSensitive), Bool(completeText));
			AddHandler(textBox, JavaScriptEvent.ONKEYDOWN, ScriptName.SETUP_AUTOCOMPLETE_TEXT_KEYDOWN);
			AddHandler(dropDownList, JavaScriptEvent.ONCHANGE, ScriptName.SETUP_AUTOCOMPLETE_DROPDOWNLIST_ONCHANGE, textBox.ClientID);
		}

		/// <summary>
		/// 	Opens the list out when it has the focus, and closes it when it loses it.
		/// </summary>
		/// <param name="dropDownList">The DropDownList.</param>
		public static void SetupAutoDropCombo(DropDownList dropDownList)
		{
			AddFunction(dropDownList.Page, ScriptName.SETUP_AUTO_DROPDOWN_COMBO_FUNCTION);
			AddHandler(dropDownList, JavaScriptEvent.ONFOCUS, ScriptName.SETUP_AUTO_DROPDOWN_COMBO_ONFOCUS);
			AddHandler(dropDownList, JavaScriptEvent.ONBLUR, ScriptName.SETUP_AUTO_DROPDOWN_COMBO_ONBLUR);
		}

		/// <summary>
		/// 	Shows a message in the text box that fades from the fore colour to the back colour,
		/// 	then goes.
		/// </summary>
		/// <param name="textBox">The TextBox.</param>
		/// <param name="message">The message.</param>
		/// <param name="foreColor">The colour the message starts in.</param>
		/// <param name="backColor">The colour the message fades to.</param>
		/// <param name="seconds">How long the fade takes.</param>
		public static void ShowFadeMessage(TextBox textBox, string message, Color foreColor, Color backColor, int seconds)
		{
			ASPXpandUtil.AppendJavaScript(textBox.Page, ScriptName.MESSAGE_FADER,
				new string[] { textBox.ClientID, Safe(message), ASPXpandUtil.RGBToHex(foreColor),
					ASPXpandUtil.RGBToHex(backColor), seconds.ToString() },
				"MessageFader_" + textBox.ClientID);
		}

		/// <summary>
		/// 	Shows a description in the text box while it is empty and has no focus. The
		/// 	description is never posted as its value.
		/// </summary>
		/// <param name="textBox">The TextBox.</param>
		/// <param name="description">The description.</param>
		public static void DisplayTempDescription(TextBox textBox, string description)
		{
			AddFunction(textBox.Page, ScriptName.TEMP_DESCRIPTION_PART1);
			ASPXpandUtil.AppendJavaScript(textBox.Page, ScriptName.TEMP_DESCRIPTION_PART2,
				new string[] { textBox.ClientID, Safe(description) }, "TempDescription_" + textBox.ClientID);
		}

		/// <summary>
		/// 	Asks the user to confirm before the button submits the form.
		/// </summary>
		/// <param name="button">The Button.</param>
		/// <param name="message">The question to confirm.</param>
		public static void ConfirmToSubmit(Button button, string message)
		{
			ASPXpandUtil.DemoMark(button.Page);
			ASPXpandUtil.AddAttributeToControl(button, "onclick", ScriptName.BUTTON_CONFIRM,
				new string[] { Safe(message) }, false);
		}

		/// <summary>
		/// 	Makes the background of the control flash the colour a number of times.
		/// </summary>
		/// <param name="webControl">The web control.</param>
		/// <param name="color">The colour to flash.</param>
		/// <param name="times">How many times it flashes.</param>
		public static void BlinkControl(WebControl webControl, Color color, int times)
		{
			AddFunction(webControl.Page, ScriptName.BLINK_CONTROL_PART1);
			ASPXpandUtil.AppendJavaScript(webControl.Page, ScriptName.BLINK_CONTROL_PART2,
				new string[] { webControl.ClientID, ASPXpandUtil.RGBToHex(color), times.ToString() },
				"BlinkControl_" + webControl.ClientID);
		}

		/// <summary>
		/// 	Shows the message and gives the control the focus.
		/// </summary>
		/// <param name="webControl">The web control.</param>
		/// <param name="message">The message.</param>
		/// <param name="selectText">Whether the text of the control is selected.</param>
		public static void Validate(WebControl webControl, string message, bool selectText)
		{
			ASPXpandUtil.AppendJavaScript(webControl.Page, selectText ? ScriptName.VALIDATE_AND_SELECT : ScriptName.VALIDATE_NO_SELECT,
				new string[] { webControl.ClientID, Safe(message) }, "Validate");
		}

		/// <summary>
		/// 	Gives the control the focus when the page loads.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="webControl">The web control.</param>
		/// <param name="selectText">Whether the text of the control is selected.</param>
		public static void SetFocus(Page page, WebControl webControl, bool selectText)
		{
			ASPXpandUtil.AppendJavaScript(page, selectText ? ScriptName.SET_FOCUS_AND_SELECTED : ScriptName.SET_FOCUS,
				new string[] { webControl.ClientID }, "SetFocus");
		}

		/// <summary>
		/// 	Submits the form after the interval.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="milliseconds">The interval in milliseconds.</param>
		public static void SetTimer(Page page, int milliseconds)
		{
			ASPXpandUtil.AppendJavaScript(page, ScriptName.SET_TIMER, new string[] { milliseconds.ToString() }, "SetTimer");
		}

		/// <summary>
		/// 	Shows a message box.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="message">The message.</param>
		public static void ShowMessageBox(Page page, string message)
		{
			ASPXpandUtil.AppendJavaScript(page, ScriptName.MESSAGEBOX_BASIC, new string[] { Safe(message) }, "MessageBox");
		}

		/// <summary>
		/// 	Shows the message in the status bar of the browser.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="message">The message.</param>
		public static void ShowMessageoInStatusBar(Page page, string message)
		{
			ASPXpandUtil.AppendJavaScript(page, "window.status='" + Safe(message) + "';", "StatusBar", true);
		}

		/// <summary>
		/// 	Sets the title of the page.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="title">The title.</param>
		public static void SetPageTitle(Page page, string title)
		{
			ASPXpandUtil.AppendJavaScript(page, "document.title='" + Safe(title) + "';", "PageTitle", true);
		}

		/// <summary>
		/// 	Asks the browser to add the url to its favorites, telling the user how to do it by
		/// 	hand where it can't.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="url">The url.</param>
		/// <param name="title">The title of the favorite.</param>
		public static void AddToFavorites(Page page, string url, string title)
		{
			AddToFavorites(page, url, title, true);
		}

		/// <summary>
		/// 	Asks the browser to add the url to its favorites.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="url">The url.</param>
		/// <param name="title">The title of the favorite.</param>
		/// <param name="alertIfFailed">Whether the user is told how to do it by hand where the browser can't.</param>
		public static void AddToFavorites(Page page, string url, string title, bool alertIfFailed)
		{
			ASPXpandUtil.AppendJavaScript(page, alertIfFailed ? ScriptName.ADD_TO_FAVORITES_ALERT_IF_FAILED : ScriptName.ADD_TO_FAVORITES,
				new string[] { Safe(url), Safe(title) }, "AddToFavorites");
		}

		/// <summary>
		/// 	Asks the browser to make the url its home page, telling the user how to do it by
		/// 	hand where it can't.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="url">The url.</param>
		public static void SetHomepage(Page page, string url)
		{
			ASPXpandUtil.AppendJavaScript(page, ScriptName.SET_HOME_PAGE, new string[] { Safe(url) }, "SetHomePage");
		}

		/// <summary>
		/// 	Opens the print dialog.
		/// </summary>
		/// <param name="page">The Page object.</param>
		public static void OpenPrintDialog(Page page)
		{
			ASPXpandUtil.AppendJavaScript(page, ScriptName.PRINT_WINDOW, null, "PrintWindow");
		}

		/// <summary>
		/// 	Opens the print preview where the browser has one, else the print dialog.
		/// </summary>
		/// <param name="page">The Page object.</param>
		public static void PrintPreview(Page page)
		{
			ASPXpandUtil.AppendJavaScript(page, ScriptName.PRINT_PREVIEW, null, "PrintPreview");
		}

		#endregion Page behaviour

		#region Windows

		/// <summary>
		/// 	Maximizes the top-level window.
		/// </summary>
		/// <param name="page">The Page object.</param>
		public static void MaximizeWindow(Page page)
		{
			ASPXpandUtil.AppendJavaScript(page, ScriptName.MAXIMIZE_WINDOW, null, "MaximizeWindow");
		}

		/// <summary>
		/// 	Resizes the top-level window.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="width">The width in pixels.</param>
		/// <param name="height">The height in pixels.</param>
		public static void ResizeWindow(Page page, int width, int height)
		{
			AddFunction(page, ScriptName.RESIZE_PARENT_LEVEL_WINDOW_FUNCTION);
			ASPXpandUtil.AppendJavaScript(page, ScriptName.RESIZE_PARENT_LEVEL_WINDOW,
				new string[] { width.ToString(), height.ToString() }, "ResizeWindow");
		}

		/// <summary>
		/// 	Moves the top-level window.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="position">Where the window goes.</param>
		public static void MoveWindow(Page page, WindowPosition position)
		{
			ASPXpandUtil.AppendJavaScript(page, ScriptName.MOVE_WINDOW, new string[] { position.ToString() }, "MoveWindow");
		}

		/// <summary>
		/// 	Closes the window.
		/// </summary>
		/// <param name="page">The Page object.</param>
		public static void ClosePage(Page page)
		{
			ASPXpandUtil.AppendJavaScript(page, ScriptName.CLOSE_PAGE_NO_ALERT, null, "ClosePage");
		}

		/// <summary>
		/// 	Shows the message, then closes the window.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="message">The message.</param>
		public static void ClosePage(Page page, string message)
		{
			ASPXpandUtil.AppendJavaScript(page, ScriptName.CLOSE_PAGE, new string[] { Safe(message) }, "ClosePage");
		}

		/// <summary>
		/// 	Shows the message, runs the script as given, then closes the window.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="message">The message.</param>
		/// <param name="script">The script to run before closing.</param>
		public static void ClosePage(Page page, string message, string script)
		{
			ASPXpandUtil.AppendJavaScript(page, ScriptName.CLOSE_PAGE_ONLY_SCRIPT, new string[] { Safe(message), script }, "ClosePage");
		}

		/// <summary>
		/// 	Opens the url in the named window.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="url">The url.</param>
		/// <param name="width">The width in pixels.</param>
		/// <param name="height">The height in pixels.</param>
		/// <param name="maximized">Whether the window fills the screen.</param>
		/// <param name="windowName">The name of the window.</param>
		/// <param name="focusOpener">Whether the focus goes back to this window.</param>
		public static void OpenNewWindow(Page page, string url, int width, int height, bool maximized, string windowName, bool focusOpener)
		{
			string function = focusOpener ? ScriptName.OPEN_WINDOW_NO_FOCUS_FUNCTION : ScriptName.OPEN_WINDOW_WITH_FOCUS_FUNCTION;
			AddFunction(page, function);
			ASPXpandUtil.AppendJavaScript(page, ScriptName.CALL_OPEN_WINDOW,
				new string[] { function, Safe(url), Safe(windowName), Bool(maximized), width.ToString(), height.ToString() },
				"OpenWindow_" + windowName);
		}

		/// <summary>
		/// 	Opens the url in a window with the features given.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="url">The url.</param>
		/// <param name="width">The width in pixels.</param>
		/// <param name="height">The height in pixels.</param>
		/// <param name="maximized">Whether the window fills the screen.</param>
		/// <param name="windowName">The name of the window.</param>
		/// <param name="focusOpener">Whether the focus goes back to this window.</param>
		/// <param name="target">The window the url opens in.</param>
		/// <param name="resizable">Whether the window can be resized.</param>
		/// <param name="scrollbars">Whether the window has scroll bars.</param>
		/// <param name="toolbar">Whether the window has a tool bar.</param>
		/// <param name="menubar">Whether the window has a menu bar.</param>
		/// <param name="location">Whether the window has an address bar.</param>
		/// <param name="status">Whether the window has a status bar.</param>
		public static void OpenNewWindow(Page page, string url, int width, int height, bool maximized, string windowName, bool focusOpener,
			WindowTarget target, bool resizable, bool scrollbars, bool toolbar, bool menubar, bool location, bool status)
		{
			string function = focusOpener ? ScriptName.OPEN_ADVANCED_WINDOW_FUNCTION_WITHOUT_FOCUS : ScriptName.OPEN_ADVANCED_WINDOW_FUNCTION_WITH_FOCUS;
			AddFunction(page, function);
			string features = Feature("resizable", resizable) + "," + Feature("scrollbars", scrollbars) + "," + Feature("toolbar", toolbar)
				+ "," + Feature("menubar", menubar) + "," + Feature("location", location) + "," + Feature("status", status);
			ASPXpandUtil.AppendJavaScript(page, ScriptName.OPEN_ADVANCED_WINDOW,
				new string[] { function, Safe(url), Safe(windowName), Bool(maximized), width.ToString(), height.ToString(), features },
				"OpenWindow_" + windowName);
		}

		/// <summary>
		/// 	Opens the url in a modal dialog.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="url">The url.</param>
		/// <param name="width">The width in pixels.</param>
		/// <param name="height">The height in pixels.</param>
		public static void ShowModalDialog(Page page, string url, int width, int height)
		{
			ShowModalDialog(page, url, width, height, false);
		}

		/// <summary>
		/// 	Opens the url in a modal dialog.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="url">The url.</param>
		/// <param name="width">The width in pixels.</param>
		/// <param name="height">The height in pixels.</param>
		/// <param name="resizable">Whether the dialog can be resized.</param>
		public static void ShowModalDialog(Page page, string url, int width, int height, bool resizable)
		{
			ASPXpandUtil.AppendJavaScript(page, DialogScript("showModalDialog", url, width, height, resizable), "ShowDialog", true);
		}

		/// <summary>
		/// 	Opens the url in a modeless dialog.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="url">The url.</param>
		/// <param name="width">The width in pixels.</param>
		/// <param name="height">The height in pixels.</param>
		public static void ShowModelessDialog(Page page, string url, int width, int height)
		{
			ASPXpandUtil.AppendJavaScript(page, DialogScript("showModelessDialog", url, width, height, false), "ShowDialog", true);
		}

		/// <summary>
		/// 	Opens the url in a modal dialog that takes the values of the fields by position,
		/// 	and gives its own back when it closes. The dialog calls PrepareFormInDialog.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="url">The url.</param>
		/// <param name="width">The width in pixels.</param>
		/// <param name="height">The height in pixels.</param>
		/// <param name="fields">The fields of this page, in the order of the dialog's.</param>
		/// <param name="resizable">Whether the dialog can be resized.</param>
		public static void OpenModalForm(Page page, string url, int width, int height, WebControl[] fields, bool resizable)
		{
			ASPXpandUtil.AppendJavaScript(page, "window.ModalFormFields=[" + ClientIDList(fields) + "];"
				+ DialogScript("showModalDialog", url, width, height, resizable), "ShowDialog", true);
		}

		/// <summary>
		/// 	Lets the fields of this dialog take the values of the opener's fields when it
		/// 	loads, and give theirs back when it closes, by position. A DropDownList selects the
		/// 	item that matches.
		/// </summary>
		/// <param name="page">The Page object.</param>
		/// <param name="fields">The fields of this dialog.</param>
		public static void PrepareFormInDialog(Page page, WebControl[] fields)
		{
			// A popup opened in place of a dialog has no dialogArguments, so the opener stands in.
			ASPXpandUtil.AppendJavaScript(page,
				"(function(){var o=window.dialogArguments||window.opener;if(!window.dialogArguments)window.dialogArguments=o;"
				+ "if(!o||!o.ModalFormFields)return;var mine=[" + ClientIDList(fields) + "],theirs=o.ModalFormFields;"
				+ "function get(c){return c.tagName=='SELECT'?(c.selectedIndex<0?'':c.options[c.selectedIndex].text):c.value;}"
				+ "function put(c,v){if(c.tagName!='SELECT'){c.value=v;return;}for(var i=0;i<c.options.length;i++)if(c.options[i].text==v||c.options[i].value==v){c.selectedIndex=i;return;}}"
				+ "function copy(back){for(var i=0;i<mine.length&&i<theirs.length;i++){var a=document.getElementById(mine[i]),b=o.document.getElementById(theirs[i]);"
				+ "if(a&&b){if(back)put(b,get(a));else put(a,get(b));}}}copy(false);"
				+ "var n=('onpagehide' in window)?'pagehide':'unload',h=function(){copy(true);};"
				+ "if(window.addEventListener)window.addEventListener(n,h,false);else window.attachEvent('on'+n,h);})();",
				"PrepareFormInDialog", true);
		}

		#endregion Windows

		#region Controls

		/// <summary>
		/// 	Shows the count of words and/or characters of the source text box in the count
		/// 	box, on load and as the user types.
		/// </summary>
		/// <param name="source">The TextBox typed into.</param>
		/// <param name="countBox">The TextBox showing the count.</param>
		/// <param name="countWords">Whether words are counted.</param>
		/// <param name="countCharacters">Whether characters are counted.</param>
		public static void SetupWordCount(TextBox source, TextBox countBox, bool countWords, bool countCharacters)
		{
			AddFunction(source.Page, ScriptName.SETUP_WORD_COUNT_FUNCTION);
			AddHandler(source, JavaScriptEvent.ONKEYUP, ScriptName.SETUP_WORD_COUNT_ONKEYUP,
				countBox.ClientID, Bool(countWords), Bool(countCharacters));
			ASPXpandUtil.AppendJavaScript(source.Page, ScriptName.SETUP_WORD_COUNT,
				new string[] { source.ClientID, countBox.ClientID, Bool(countWords), Bool(countCharacters) },
				"SetupWordCount_" + source.ClientID);
		}

		private static void ToolTip(string functionKey, string overKey, string outKey, WebControl webControl, string text,
			Color backColor, Color foreColor, int fontSize, string fontName, int opacity, bool bold, int width, bool aboveCursor)
		{
			AddFunction(webControl.Page, functionKey);
			AddHandler(webControl, JavaScriptEvent.ONMOUSEOVER, overKey, Safe(text), ASPXpandUtil.RGBToHex(backColor),
				ASPXpandUtil.RGBToHex(foreColor), fontSize.ToString(), Safe(fontName), opacity.ToString(), Bool(bold),
				width.ToString(), Bool(aboveCursor));
			AddHandler(webControl, JavaScriptEvent.ONMOUSEOUT, outKey);
		}

		/// <summary>
		/// 	Shows the text scrolling sideways in a box near the cursor while the mouse is over
		/// 	the control. The text may hold HTML.
		/// </summary>
		/// <param name="webControl">The web control.</param>
		/// <param name="text">The text.</param>
		/// <param name="backColor">The background colour of the box.</param>
		/// <param name="foreColor">The colour of the text.</param>
		/// <param name="fontSize">The font size in points.</param>
		/// <param name="fontName">The font names.</param>
		/// <param name="opacity">The opacity of the box, 0 to 100.</param>
		/// <param name="bold">Whether the text is bold.</param>
		/// <param name="width">The width of the box in pixels.</param>
		/// <param name="position">Where the box is shown.</param>
		public static void ToolTipScroll(WebControl webControl, string text, Color backColor, Color foreColor, int fontSize,
			string fontName, int opacity, bool bold, int width, ToolTipPosition position)
		{
			ToolTip(ScriptName.TOOL_TIP_FUNCTION, ScriptName.TOOL_TIP_ONMOUSEOVER, ScriptName.TOOL_TIP_ONMOUSEOUT, webControl, text,
				backColor, foreColor, fontSize, fontName, opacity, bold, width, position == ToolTipPosition.AboveCursor);
		}

		/// <summary>
		/// 	Shows the text scrolling sideways in a box at the bottom of the window while the
		/// 	mouse is over the control. The text may hold HTML.
		/// </summary>
		/// <param name="webControl">The web control.</param>
		/// <param name="text">The text.</param>
		/// <param name="backColor">The background colour of the box.</param>
		/// <param name="foreColor">The colour of the text.</param>
		/// <param name="fontSize">The font size in points.</param>
		/// <param name="fontName">The font names.</param>
		/// <param name="opacity">The opacity of the box, 0 to 100.</param>
		/// <param name="bold">Whether the text is bold.</param>
		/// <param name="width">The width of the box in pixels.</param>
		public static void ToolTipBottomScroll(WebControl webControl, string text, Color backColor, Color foreColor, int fontSize,
			string fontName, int opacity, bool bold, int width)
		{
			ToolTip(ScriptName.TOOL_TIP_BOTTOM_FUNCTION, ScriptName.TOOL_TIP_BOTTOM_ONMOUSEOVER, ScriptName.TOOL_TIP_BOTTOM_ONMOUSEOUT,
				webControl, text, backColor, foreColor, fontSize, fontName, opacity, bold, width, false);
		}

		/// <summary>
		/// 	Shows the text in a box at the top right of the window while the mouse is over the
		/// 	control. The text may hold HTML.
		/// </summary>
		/// <param name="webControl">The web control.</param>
		/// <param name="text">The text.</param>
		/// <param name="backColor">The background colour of the box.</param>
		/// <param name="foreColor">The colour of the text.</param>
		/// <param name="fontSize">The font size in points.</param>
		/// <param name="fontName">The font names.</param>
		/// <param name="opacity">The opacity of the box, 0 to 100.</param>
		/// <param name="bold">Whether the text is bold.</param>
		/// <param name="width">The width of the box in pixels.</param>
		public static void ToolTipTopRight(WebControl webControl, string text, Color backColor, Color foreColor, int fontSize,
			string fontName, int opacity, bool bold, int width)
		{
			ToolTip(ScriptName.TOOL_TIP_TOP_RIGHT_FUNCTION, ScriptName.TOOL_TIP_TOP_RIGHT_ONMOUSEOVER, ScriptName.TOOL_TIP_TOP_RIGHT_ONMOUSEOUT,
				webControl, text, backColor, foreColor, fontSize, fontName, opacity, bold, width, false);
		}

		/// <summary>
		/// 	Sorts the items of the list by text, or by value.
		/// </summary>
		/// <param name="dropDownList">The DropDownList.</param>
		/// <param name="byValue">true to sort by value, false by text.</param>
		public static void SortComboBox(DropDownList dropDownList, bool byValue)
		{
			ListItem[] items = new ListItem[dropDownList.Items.Count];
			dropDownList.Items.CopyTo(items, 0);
			Array.Sort(items, delegate(ListItem a, ListItem b)
			{
				return byValue ? String.Compare(a.Value, b.Value) : String.Compare(a.Text, b.Text);
			});
			dropDownList.Items.Clear();
			dropDownList.Items.AddRange(items);
		}

		/// <summary>
		/// 	Disables every web control on the page.
		/// </summary>
		/// <param name="page">The Page object.</param>
		public static void DisableAllControls(Page page)
		{
			SetEnabled(page.Controls, false);
		}

		/// <summary>
		/// 	Enables every web control on the page.
		/// </summary>
		/// <param name="page">The Page object.</param>
		public static void EnableAllControls(Page page)
		{
			SetEnabled(page.Controls, true);
		}

		/// <summary>
		/// 	Returns the top of the control, from its style.
		/// </summary>
		/// <param name="webControl">The web control.</param>
		public static long GetTop(WebControl webControl)
		{
			return ASPXpandUtil.GetStyleValueFromItem(webControl, "TOP");
		}

		/// <summary>
		/// 	Returns the left of the control, from its style.
		/// </summary>
		/// <param name="webControl">The web control.</param>
		public static long GetLeft(WebControl webControl)
		{
			return ASPXpandUtil.GetStyleValueFromItem(webControl, "LEFT");
		}

		/// <summary>
		/// 	Returns the z-index of the control, from its style.
		/// </summary>
		/// <param name="webControl">The web control.</param>
		public static long GetZOrder(WebControl webControl)
		{
			return ASPXpandUtil.GetStyleValueFromItem(webControl, "Z-INDEX");
		}

		/// <summary>
		/// 	Sets the top of the control, in pixels.
		/// </summary>
		/// <param name="webControl">The web control.</param>
		/// <param name="top">The top.</param>
		public static void SetTop(WebControl webControl, int top)
		{
			webControl.Style["top"] = top + "px";
		}

		/// <summary>
		/// 	Sets the left of the control, in pixels.
		/// </summary>
		/// <param name="webControl">The web control.</param>
		/// <param name="left">The left.</param>
		public static void SetLeft(WebControl webControl, int left)
		{
			webControl.Style["left"] = left + "px";
		}

		/// <summary>
		/// 	Sets the z-index of the control.
		/// </summary>
		/// <param name="webControl">The web control.</param>
		/// <param name="zOrder">The z-index.</param>
		public static void SetZOrder(WebControl webControl, int zOrder)
		{
			webControl.Style["z-index"] = zOrder.ToString();
		}

		#endregion Controls
	}
}
