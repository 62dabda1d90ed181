namespace Aspose.ASPXpand
{
	/// <summary>
	/// The client events that scripts are attached to. The name is written as the attribute
	/// name, so it must be the HTML event attribute.
	/// </summary>
	internal enum JavaScriptEvent
	{
		ONCLIENTCLICK,
		ONKEYDOWN,
		ONKEYUP,
		ONKEYPRESS,
		ONFOCUS,
		ONBLUR,
		ONCHANGE,
		ONMOUSEOVER,
		ONMOUSEOUT,
		ONPASTE
	}
}
