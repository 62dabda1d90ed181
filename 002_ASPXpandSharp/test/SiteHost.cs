using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Text.RegularExpressions;

namespace ASPXpandSharp.Tests
{
	/// <summary>
	/// A page as the site sent it: the path asked for, the body as bytes and text, and the headers.
	/// </summary>
	public sealed class SitePage
	{
		public string Path;
		public int Status;
		public byte[] Bytes;
		public string Html;
		public WebHeaderCollection Headers;

		/// <summary>
		/// The start tag of the element whose id is given, its attributes decoded; empty when none.
		/// </summary>
		public string Tag(string id)
		{
			Match m = Regex.Match(Html, "<[a-z]+ " + Attributes + " id=\"" + id + "\"" + Attributes + ">");
			return WebUtility.HtmlDecode(m.Value);
		}

		private const string Attributes = "(?:[^>\"]|\"[^\"]*\")*";

		/// <summary>
		/// The values a browser posts for this page's form: every named input, select and
		/// textarea that is not disabled, but no submit button.
		/// </summary>
		public Dictionary<string, string> Fields()
		{
			Dictionary<string, string> fields = new Dictionary<string, string>();
			foreach (Match m in Regex.Matches(Html, "<(select|textarea)\\b(" + Attributes + ")>(.*?)</\\1>|<input\\b(" + Attributes + ")>", RegexOptions.Singleline))
			{
				string attributes = m.Groups[2].Value + m.Groups[4].Value;
				string name = Attribute(attributes, "name");
				string type = Attribute(attributes, "type") ?? "text";
				if (name == null || Attribute(attributes, "disabled") != null || type == "submit" || type == "button")
					continue;
				string value = Attribute(attributes, "value") ?? "";
				if (m.Groups[1].Value == "textarea")
					value = WebUtility.HtmlDecode(m.Groups[3].Value);
				else if (m.Groups[1].Value == "select")
				{
					MatchCollection options = Regex.Matches(m.Groups[3].Value, "<option\\b([^>]*)>");
					value = "";
					foreach (Match o in options)
						if (value == "" || Attribute(o.Groups[1].Value, "selected") != null)
							value = Attribute(o.Groups[1].Value, "value");
				}
				fields[name] = value;
			}
			return fields;
		}

		private static string Attribute(string attributes, string name)
		{
			Match m = Regex.Match(attributes, "\\b" + name + "=\"([^\"]*)\"");
			return m.Success ? WebUtility.HtmlDecode(m.Groups[1].Value) : null;
		}
	}

	/// <summary>
	/// Serves a site folder with the repository's start-site.sh on a free port, talks to it as a
	/// browser does, and stops it (with SIGTERM, so the script stops its servers) on dispose.
	/// </summary>
	public class SiteHost : IDisposable
	{
		private readonly Process process;
		private readonly string log = System.IO.Path.GetTempFileName();
		public readonly string SiteDir;
		public readonly string BaseUrl;

		public SiteHost(string siteDir)
		{
			string root = AppDomain.CurrentDomain.BaseDirectory;
			while (!File.Exists(System.IO.Path.Combine(root, "start-site.sh")))
				root = Directory.GetParent(root).FullName;
			SiteDir = System.IO.Path.Combine(root, siteDir);
			TcpListener listener = new TcpListener(IPAddress.Loopback, 0);
			listener.Start();
			int port = ((IPEndPoint)listener.LocalEndpoint).Port;
			listener.Stop();
			BaseUrl = "http://127.0.0.1:" + port + "/";

			ProcessStartInfo info = new ProcessStartInfo("bash", "-c 'exec ./start-site.sh \"$0\" \"$1\" >\"$2\" 2>&1' '" + SiteDir + "' " + port + " '" + log + "'");
			info.WorkingDirectory = root;
			info.UseShellExecute = false;
			info.EnvironmentVariables["NO_BUILD"] = "1";
			process = Process.Start(info);

			// The first request compiles the site, which takes Mono a while.
			DateTime end = DateTime.Now.AddSeconds(90);
			while (DateTime.Now < end && !process.HasExited)
			{
				try
				{
					if (Get("").Status != 502)
						return;
				}
				catch (WebException)
				{
				}
				System.Threading.Thread.Sleep(500);
			}
			string output = File.ReadAllText(log);
			Dispose();
			throw new Exception("The site did not start: " + output);
		}

		/// <summary>
		/// GETs a path under the site.
		/// </summary>
		public SitePage Get(string path)
		{
			return Send(path, null);
		}

		/// <summary>
		/// Posts the page's form back as a browser does when the button is clicked (no button:
		/// a plain submit), with the given fields changed first.
		/// </summary>
		public SitePage Click(SitePage page, string button, params string[] namesAndValues)
		{
			Dictionary<string, string> fields = page.Fields();
			for (int i = 0; i < namesAndValues.Length; i += 2)
				fields[namesAndValues[i]] = namesAndValues[i + 1];
			if (button != null)
				fields[button] = Regex.Match(page.Tag(button), " value=\"([^\"]*)\"").Groups[1].Value;
			StringBuilder body = new StringBuilder();
			foreach (KeyValuePair<string, string> field in fields)
				body.Append(Uri.EscapeDataString(field.Key)).Append('=').Append(Uri.EscapeDataString(field.Value)).Append('&');
			return Send(page.Path, body.ToString());
		}

		private SitePage Send(string path, string form)
		{
			HttpWebRequest request = (HttpWebRequest)WebRequest.Create(BaseUrl + path);
			request.AllowAutoRedirect = false;
			request.Timeout = 90000;
			if (form != null)
			{
				request.Method = "POST";
				request.ContentType = "application/x-www-form-urlencoded";
				byte[] data = Encoding.UTF8.GetBytes(form);
				using (Stream s = request.GetRequestStream())
					s.Write(data, 0, data.Length);
			}
			HttpWebResponse response;
			try
			{
				response = (HttpWebResponse)request.GetResponse();
			}
			catch (WebException e) when (e.Response != null)
			{
				response = (HttpWebResponse)e.Response;
			}
			using (response)
			using (MemoryStream bytes = new MemoryStream())
			{
				response.GetResponseStream().CopyTo(bytes);
				SitePage page = new SitePage { Path = path, Status = (int)response.StatusCode, Bytes = bytes.ToArray(), Headers = response.Headers };
				page.Html = Encoding.UTF8.GetString(page.Bytes);
				return page;
			}
		}

		public void Dispose()
		{
			if (!process.HasExited)
			{
				Process.Start("kill", process.Id.ToString()).WaitForExit();
				process.WaitForExit(20000);
			}
			File.Delete(log);
		}
	}
}
