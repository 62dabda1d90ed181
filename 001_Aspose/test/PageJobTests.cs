using System.IO;
using System.Text;
using ASPXpandSharp.Tests;
using Xunit;

namespace Aspose.ASPXpand.Tests
{
	/// <summary>
	/// The test site in the site folder, served once for the page-bound library jobs.
	/// </summary>
	public sealed class JobSite : SiteHost
	{
		public JobSite() : base("001_Aspose/test/site") { }
	}

	/// <summary>
	/// DataUtil's and License's jobs that need a page, run in the host through Jobs.aspx.
	/// </summary>
	public class PageJobTests : IClassFixture<JobSite>
	{
		private readonly JobSite site;

		public PageJobTests(JobSite site)
		{
			this.site = site;
		}

		[Theory]
		[InlineData("excel", "", "application/vnd.xls", "Grid.xls")]
		[InlineData("excel", "&name=people.xls", "application/vnd.xls", "people.xls")]
		[InlineData("word", "", "application/vnd.word", "Grid.doc")]
		[InlineData("word", "&name=people.doc", "application/vnd.word", "people.doc")]
		[InlineData("html", "", "application/vnd.html", "Grid.html")]
		[InlineData("html", "&name=people.htm", "application/vnd.html", "people.htm")]
		public void ExportsSendTheGridWithItsControlsAsText(string job, string name, string type, string file)
		{
			SitePage page = site.Get("Jobs.aspx?job=" + job + name);

			Assert.StartsWith(type, page.Headers["Content-Type"]);
			Assert.Equal("attachment;filename=" + file, page.Headers["Content-Disposition"]);
			Assert.Contains("<td>Ann</td>", page.Html);
			Assert.Contains("<td>Bob</td>", page.Html);
			Assert.Contains("<td>Green</td>", page.Html);
			Assert.DoesNotContain("<input", page.Html);
			Assert.DoesNotContain("<select", page.Html);
			Assert.DoesNotContain("<form", page.Html);
		}

		[Fact]
		public void ExportRefusesAnEmptyFileName()
		{
			SitePage page = site.Get("Jobs.aspx?job=excel&name=");

			Assert.Equal(500, page.Status);
			Assert.Contains("fileName should not be empty.", page.Html);
		}

		[Theory]
		[InlineData("1", true)]
		[InlineData("0", false)]
		public void ExportDataSetToXMLWritesTheFileAtTheMappedPath(string schema, bool withSchema)
		{
			string file = Path.Combine(site.SiteDir, "people" + schema + ".xml");
			try
			{
				SitePage page = site.Get("Jobs.aspx?job=xml&name=people" + schema + ".xml&schema=" + schema);

				Assert.Contains("id=\"Result\">True<", page.Html);
				string xml = File.ReadAllText(file, Encoding.Unicode);
				Assert.Contains("<Person><Name>Bob</Name></Person>", xml);
				Assert.Equal(withSchema, xml.Contains("<xs:schema"));
			}
			finally
			{
				File.Delete(file);
			}
		}

		[Fact]
		public void ForceDownloadSendsAMemoryStream()
		{
			SitePage page = site.Get("Jobs.aspx?job=memory&name=data.bin");

			Assert.Equal("application/octet-stream", page.Headers["Content-Type"]);
			Assert.Equal("inline;filename = data.bin", page.Headers["Content-Disposition"]);
			Assert.Equal("4", page.Headers["Content-Length"]);
			Assert.Equal(new byte[] { 0, 1, 2, 255 }, page.Bytes);
		}

		[Fact]
		public void ForceDownloadStringDataSendsTheTextsBytes()
		{
			SitePage page = site.Get("Jobs.aspx?job=string&name=h%C3%A9llo.txt");

			Assert.StartsWith("text/plain", page.Headers["Content-Type"]);
			Assert.Equal("inline;filename = h%c3%a9llo.txt", page.Headers["Content-Disposition"]);
			Assert.Equal("6", page.Headers["Content-Length"]);
			Assert.Equal(Encoding.UTF8.GetBytes("h\u00e9llo"), page.Bytes);
		}

		[Fact]
		public void RefusedLicenceLeavesTheEvaluationMark()
		{
			SitePage page = site.Get("Jobs.aspx?job=license&name=bogus.lic");

			Assert.Contains("alert('Refused: ", page.Html);
			Assert.Matches("<span id=\"MustHave777\"[^>]*>ASPXpand - Evaluation Version</span>", page.Html);
		}
	}
}
