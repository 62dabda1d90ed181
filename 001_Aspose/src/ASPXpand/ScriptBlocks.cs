using System;
using System.Collections;
using System.IO;
using System.Reflection;
using System.Web.UI;

namespace Aspose.ASPXpand
{
	///
	/// <summary>
	/// This class will maintain all JavaScript blocks that will be appended to a web control, or Page!
	/// </summary>
	/// 
	internal class ScriptBlocks
	{
		private static ScriptBlocks instance = null;
		
		private static string IE_SCRIPT_FILE = "Scripts_IE.properties";
		private static string FIREFOX_SCRIPT_FILE = "Scripts_FireFox.properties";
		
		private enum Browser{IE, FireFox, Opera, NetScape};
		
		private Hashtable map_IE = null;
		private Hashtable map_FireFox = null;
		
		private ScriptBlocks()
		{
			// Both files are read once here. A missing resource throws WebUtilException, and no
			// instance is created.
			map_IE = this.ReadScriptsFromFile(IE_SCRIPT_FILE);
		    map_FireFox = this.ReadScriptsFromFile(FIREFOX_SCRIPT_FILE);
		}

		///
		/// <summary>
		/// Reads the key=value script lines of an embedded resource file into a Hashtable.
		/// </summary>
		///
		private Hashtable ReadScriptsFromFile(String fileName)
		{
			Hashtable map = new Hashtable();			
			Stream stream = null;		
		
			using (stream = GetResourceByPartialName(System.Reflection.Assembly.GetExecutingAssembly(), fileName))
			{
				string str, key, val;
				int i;
			
				str = null;
				key = null;
				val = null;
				i = -1;

				using(StreamReader reader = new StreamReader(stream))
				{
					str = reader.ReadLine();
					while (str!=null)
					{
						// Empty lines, lines starting with '#', and lines with no '=' or a leading
						// '=' are skipped.
						if (str.Length > 0 && str.IndexOf('#')!=0)
						{
							i = str.IndexOf('=');

							if (i>0)
							{
								// The key is the text before the first '=' and is trimmed, while
								// the value keeps its spaces. The two characters "\n" become a
								// newline. A repeated key makes Hashtable.Add throw.
								key = str.Substring(0, i);
								val = str.Substring(i+1);
								if (key!=null && val!=null)
									map.Add(key.Trim(), val.Replace("\\n","\n"));
							}
						}						
						
						i = -1;
						key = null;
						val = null;
						str = reader.ReadLine();
					}
					reader.Close();
				}
				
				stream.Close();
			}

			return map;
		}
		
		///
		/// <summary>
		/// maxCache: Max cache quantity of ScriptBlocks.
		/// </summary>
		///
		private ScriptBlocks(int maxCache)
		{
			map_IE = new Hashtable(maxCache);
		}		

		///
		/// <summary>
		/// A singleton class instance of this ScriptBlocks.
		/// </summary>
		///
		public static ScriptBlocks GetInstance()
		{
			// The instance and its maps are built on first use and then shared by every later
			// call.
			if (instance == null)
				instance = new ScriptBlocks();
			
			return instance;
		}

		///
		/// <summary>
		/// Returns the script block of the key for the browser of the page.
		/// </summary>
		///
		public String GetBlock(String key, Page page)
		{
			return this.GetBlock(key, null, page);
		}
		
		///
		/// <summary>
		/// Returns the script block of the key for the browser of the page,
		/// with the parameters put in place of {0},{1}, etc.
		/// </summary>
		///
		public String GetBlock(String key, String[] parameters, Page page)
		{
			Hashtable map = map_IE;
			Browser b = Browser.IE;
			
			// Only "IE" and "Netscape" are recognized. Every other browser gets the IE scripts.
			if (page.Request.Browser.Browser == "IE")
				b = Browser.IE;
			else if ( page.Request.Browser.Browser == "Netscape")
				b = Browser.FireFox;
			
			switch (b)
			{
				case Browser.IE:
					map = map_IE;
					break;
				case Browser.FireFox:
					map = map_FireFox;
					break;
				default:
					map = map_IE;
					break;
			}

			return this.GetBlock(map, key, parameters);
		}

		///
		/// <summary>
		/// Looks the key up in the map, falling back to the IE scripts.
		/// </summary>
		///
		private String GetBlock(Hashtable map,String key, String[] parameters)
		{
			String script = null;
														  
			// A key missing from the browser's map is taken from the IE map. A key in neither map
			// throws.
			if ( map.ContainsKey(key))
				script = map[key] as String;
			else if (map_IE.ContainsKey(key))
				script = map_IE[key] as String;
			else
				throw new WebUtilException("Script '"+key+"' cannot be loaded.");

			if (parameters!=null)
			{
				// for replacing all {0},{1}, etc. in this script.
				for (int i=0; i<parameters.Length; i++)
				{
					string param = parameters[i];
					// Placeholders are replaced in order, so text put in for {0} that itself holds
					// "{1}" is replaced by parameters[1] too. For example, "f('{0}',{1})" with
					// ["a","2"] gives "f('a',2)".
					script = script.Replace("{" + i + "}", param);
				}
			}

			return script;
		}

		///
		/// <summary>
		/// Returns the first manifest resource whose name contains partialName.
		/// </summary>
		///
		private Stream GetResourceByPartialName(System.Reflection.Assembly assembly, string partialName)
		{
			string[] names = assembly.GetManifestResourceNames();

			for (int i=0; i<=names.Length-1; i++)
			{
				string name = names[i];
				// The first resource whose name contains the file name is used, so the order of
				// manifest names decides when several match.
				if (name.IndexOf(partialName) != -1)
				{
					return assembly.GetManifestResourceStream(name);
				}
			}
			
			throw new WebUtilException("Cann't not load scripts,please check your assembly file!" );
		}
	}
}
