using System.Web.UI.WebControls;
using Aspose.ASPXpand;
using Xunit;

namespace Aspose.ASPXpand.Tests
{
	public class ASPXpandUtilTests
	{
		[Fact]
		public void GetStyleValueReadsEveryItemAndAMissingStyle()
		{
			Button button = new Button();
			Assert.Equal("", ASPXpandUtil.GetStyleValue(button, "TOP"));

			button.Attributes["style"] = "top:140px; z-index:10";
			Assert.Equal("140PX", ASPXpandUtil.GetStyleValue(button, "TOP"));
			Assert.Equal("10", ASPXpandUtil.GetStyleValue(button, "Z-INDEX"));
		}
	}
}
