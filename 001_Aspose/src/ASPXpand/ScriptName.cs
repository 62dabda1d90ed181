/*
 * Holds the fixed string keys under which client script blocks are looked up. Each value is
 * passed, directly or through the ASPXpandUtil helpers, to ScriptBlocks.GetBlock. That method
 * picks the IE or FireFox table by the request's browser name, falls back to the IE table, and
 * throws WebUtilException when neither table has the key. The tables are read from embedded
 * properties resources as key=value lines, with the key trimmed and compared case-sensitively. So
 * each value here must match the text before the first '=' on a resource line exactly.
 */
namespace Aspose.ASPXpand
{
	///
	/// <summary>
	/// ScriptsName contains all the name used in association with Web Control
	/// </summary>
	/// 
	internal class ScriptName
	{
		/// <summary>
		/// The private constructor keeps the class from being instantiated, so the keys are only
		/// reached as static fields.
		/// </summary>
		private ScriptName(){}
		
		/// <summary>
		/// DemoMark registers this block when the page has no form, or when adding the evaluation
		/// label throws. It passes checkLicense false, so AppendJavaScript does not call DemoMark
		/// again.
		/// </summary>
		public readonly static string DEMO_MARK_ALERT="DemoMarkAlert";

		//////////////////////////////////
		//  added function Part I.
		//////////////////////////////////
		public readonly static string ADD_TO_FAVORITES="AddToFavorites";
		/// <summary>
		/// A value need not equal its field name: this field holds "AddToFavoritesAlertFailed".
		/// Only the value, not the field name, has to appear as a key in the resource files.
		/// </summary>
		public readonly static string ADD_TO_FAVORITES_ALERT_IF_FAILED="AddToFavoritesAlertFailed";

		public readonly static string ALL_CAPS="AllCaps";
		public readonly static string ALL_FORE_LOWER_CASE="ForeLowerCase";
		public readonly static string BLINK_CONTROL_PART1="BlinkControlPart1";
		public readonly static string BLINK_CONTROL_PART2="BlinkControlPart2";

		public readonly static string BUTTON_CONFIRM="ButtonConfirm";
		/// <summary>
		/// Values follow no fixed pattern. This one is looked up as the literal text given, the
		/// same as any other key.
		/// </summary>
		public readonly static string BUTTON_CONFIRM_NO_RECLICK1="NRC777";
		public readonly static string BUTTON_CONFIRM_NO_RECLICK2="ButtonConfirmNoReclick2";
		public readonly static string BUTTON_NO_RECLICK="ButtonNoReclick";
		
		public readonly static string CHECK_IF_CAPS_ON="CheckCapsIfOn";
		public readonly static string CHECK_IF_CAPS_OFF="CheckCapsIfOff";

		public readonly static string CLOSE_PAGE="ClosePage";
		public readonly static string CLOSE_PAGE_NO_ALERT="ClosePageNoAlert";
		public readonly static string CLOSE_PAGE_ONLY_SCRIPT="ClosePageOnlyScript";

		public readonly static string TEMP_DESCRIPTION_PART1="DisplayTempDescriptionPart1";
		public readonly static string TEMP_DESCRIPTION_PART2="DisplayTempDescriptionPart2";

		public readonly static string OPEN_WINDOW_WITH_FOCUS_FUNCTION="OpenWindowWithFocusFunction";
		public readonly static string OPEN_WINDOW_NO_FOCUS_FUNCTION="OpenWindowNoFocusFunction";
		public readonly static string CALL_OPEN_WINDOW="CallOpenWindow";

		public readonly static string MAP_KEY_TO_BUTTON="MapKeyToButton";
		/// <summary>
		/// GetBlock matches "MapKeyToNewFucntion" character for character. Changing this value
		/// without the same change to the resource keys makes the lookup throw WebUtilException.
		/// </summary>
		public readonly static string MAP_KEY_TO_NEW_FUNCTION="MapKeyToNewFucntion";
		public readonly static string MAP_KEY_TO_APPEND_FUNCTION="MapKeyToAppendFunction";
		public readonly static string MAP_KEY_TO_URL="MapKeyToUrl";
		public readonly static string MASK_EDIT_FUNCTIONS="MaskEditFunctions";
		public readonly static string MAXIMIZE_WINDOW="MaximizeWindow";
		public readonly static string MOVE_WINDOW="MoveWindow";

		public readonly static string MESSAGEBOX_CHANGE_URL="MessageBoxChangeURL";
		public readonly static string MESSAGEBOX_BASIC="MessageBoxBasic";

		/// <summary>
		/// The same exact, case-sensitive match applies to "MessagFader", and further down to
		/// "ToolTipBottomFunciton".
		/// </summary>
		public readonly static string  MESSAGE_FADER="MessagFader";

		public readonly static string PREVENT_RIGHT_CLICK="PreventRightClick";
		public readonly static string PREVENT_RIGHT_CLICK_SILENT="PreventRightClickSilent";

		public readonly static string OPEN_POPUP_FUNCTION="OpenPopUpFunction";
		public readonly static string OPEN_POPUP="OpenPopUp";
		public readonly static string OPEN_ADVANCED_WINDOW="OpenAdvancedWindow";
		public readonly static string OPEN_ADVANCED_WINDOW_FUNCTION_WITH_FOCUS="OpenAdvancedWindowFunction_WithFocus";
		public readonly static string OPEN_ADVANCED_WINDOW_FUNCTION_WITHOUT_FOCUS="OpenAdvancedWindowFunction_NoFocus";

		public readonly static string PREVENT_FRAMING="PreventFraming";
		public readonly static string PRINT_WINDOW="PrintWindow";

		public readonly static string REQUIRED_FIELD_FUNCTION="RequiredFieldFunction";
		public readonly static string REQUIRED_FIELD_CHECK="RequiredField";
		public readonly static string REQUIRED_FIELD_WITH_VALIDATOR_CHECK="RequiredFieldWithValidator";
		public readonly static string RESIZE_PARENT_LEVEL_WINDOW_FUNCTION="ResizeParentLevelWindowFunction";
		public readonly static string RESIZE_PARENT_LEVEL_WINDOW="ResizeParentLevelWindow";

		public readonly static string SET_SELECTED_TEXT="SetSelectedText";
		public readonly static string SET_FOCUS="SetFocus";
		public readonly static string SET_FOCUS_AND_SELECTED="SetFocusAndSeleted";

		public readonly static string SET_TIMER="SetTimer";
		public readonly static string SETUP_AUTOCOMPLETE_FUNCTION="SetupAutoCompleteFunction";
		/// <summary>
		/// Dots in a value are plain key text. The reader splits a line only at its first '=', so a
		/// line starting "SetupAutoComplete.TextKeyUp=" yields this whole key.
		/// </summary>
		public readonly static string SETUP_AUTOCOMPLETE_TEXT_KEYUP="SetupAutoComplete.TextKeyUp";
		public readonly static string SETUP_AUTOCOMPLETE_TEXT_KEYDOWN="SetupAutoComplete.TextKeyDown";
		public readonly static string SETUP_AUTOCOMPLETE_DROPDOWNLIST_ONCHANGE="SetupAutoComplete.DropDownListOnChange";
		public readonly static string SETUP_AUTO_DROPDOWN_COMBO_FUNCTION="SetupAutoDropDownComboFunction";
		/// <summary>
		/// This field and the one above it hold the same value, so both fetch the same script
		/// block.
		/// </summary>
		public readonly static string SETUP_AUTO_DROPDOWN_COMBO="SetupAutoDropDownComboFunction";
		public readonly static string SETUP_AUTO_DROPDOWN_COMBO_ONFOCUS="SetupAutoDropDownCombo.onFocus";
		public readonly static string SETUP_AUTO_DROPDOWN_COMBO_ONBLUR="SetupAutoDropDownCombo.onBlur";
		public readonly static string SETUP_FOR_CHAR_ONLY_FUNCTION="SetupForCharOnlyFunction";
		public readonly static string SETUP_FOR_CHAR_ONLY_ONKEYPRESS="SetupForCharOnly.onKeyPress";
		public readonly static string SETUP_FOR_NUMBER_ONLY_ONKEYPRESS="SetupForNumberOnly.onKeyPress";
		public readonly static string SETUP_FOR_NUMBER_ONLY_FUNCTION="SetupForNumberOnlyFunction";
		public readonly static string HIGHLIGHT_CONTROL_FUNCTION="HighLightControlFunction";
		public readonly static string SETUP_TABORDER_ONKEYDOWN="SetupTabOrder.onKeyDown";
		public readonly static string SETUP_TABORDER_ONFOCUS="SetupTabOrder.onFocus";
		public readonly static string SETUP_TABORDER_ONBLUR="SetupTabOrder.onBlur";

		public readonly static string SETUP_WORD_COUNT_FUNCTION="SetupWordCountFunction";
		public readonly static string SETUP_WORD_COUNT_ONKEYUP="SetupWordCount.onKeyUp";
		public readonly static string SETUP_WORD_COUNT="SetupWordCount";

		public readonly static string TOOL_TIP_FUNCTION="ToolTipFunction";
		public readonly static string TOOL_TIP_ONMOUSEOVER="ToolTip.onMouseover";
		public readonly static string TOOL_TIP_ONMOUSEOUT="ToolTip.onMouseout";
		public readonly static string TOOL_TIP_BOTTOM_FUNCTION="ToolTipBottomFunciton";
		public readonly static string TOOL_TIP_BOTTOM_ONMOUSEOVER="ToolTipBottom.onMouseover";
		public readonly static string TOOL_TIP_BOTTOM_ONMOUSEOUT="ToolTipBottom.onMouseout";

		public readonly static string TOOL_TIP_TOP_RIGHT_FUNCTION="ToolTipTopRightFunction";
		public readonly static string TOOL_TIP_TOP_RIGHT_ONMOUSEOVER="ToolTipTopRight.onMouseover";
		public readonly static string TOOL_TIP_TOP_RIGHT_ONMOUSEOUT="ToolTipTopRight.onMouseout";

		public readonly static string VALIDATE_NO_SELECT="ValidateNoSelect";
		public readonly static string VALIDATE_AND_SELECT="ValidateAndSelect";

		public readonly static string PRINT_PREVIEW="PrintPreviewScript";

		public readonly static string PREVENT_LEFT_CLICK="PreventLeftClick";
		public readonly static string PREVENT_LEFT_CLICK_SILENT="PreventLeftClickSilent";
		public readonly static string PREVENT_MOUSE_CLICK_SILENT="PreventMouseClickSilent";
		public readonly static string PREVENT_MOUSE_CLICK="PreventMouseClick";

		public readonly static string SET_HOME_PAGE="SetHomePage";

		public readonly static string SETUP_MAX_LENGTH_FUNCTION="SetupMaxLengthFunction";
		/// <summary>
		/// GetBlock replaces the {0}, {1} placeholders in a block with the caller's parameters by
		/// index, so parameters "a" and "b" fill {0} with "a" and {1} with "b". With null
		/// parameters, the placeholders are left in the returned text.
		/// </summary>
		public readonly static string SETUP_MAX_LENGTH_ONKEYDOWN_NO_ALERT="SetupMaxLength.onKeyDown.NoAlert";
		public readonly static string SETUP_MAX_LENGTH_ONKEYDOWN_ALERT="SetupMaxLength.onKeyDown.Alert";

		///////////////////////////////////////////////
		// UI Office's Scripts
		///////////////////////////////////////////////

		public readonly static string UI_DEMO_MARK="UIDemoMark";

		/// <summary>
		/// For a browser name other than "IE" or "Netscape", the IE table is used. A key found only
		/// in the IE resource still resolves for Netscape requests, through the fallback.
		/// </summary>
		public readonly static string UI_XTEXTBOX_REQUIREDTYPE="XTextBox.RequiredType";
		public readonly static string UI_XTEXTBOX_SETMASK="XTextBox.SetMask";
		public readonly static string UI_XTEXTBOX_FORCECASE="XTextBox.ForceCase";

		// Client-Function part.
		public readonly static string UI_BASEWEBCONTROL_GLOBALREMARK="BaseWebControl.GlobalRemark";

		
		public readonly static string UI_XCLOCK_FUNCTION="XClock.Function";
		public readonly static string UI_XTXTAREA_FUNCTION="XTextArea.Function";

		public readonly static string UI_TOOLTIP_FUNCTION="XToolTip.Function";

		public readonly static string UI_XOUTLOOKBAR_FUNCTION="UI.XOutlookBar.Function";

		// XButton
		public readonly static string UI_XBUTTON_FUNCTION="XButton.Function";
	}
}
