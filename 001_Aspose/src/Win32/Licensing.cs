/*
 * Decrypts a license text with the first of several candidate keys that works, then checks its
 * fields against the machine, registry, network and assembly file data. The constructor reads the
 * whole license, tries each key through TryDecryptString and keeps the first plaintext in
 * licenseBody before running CheckPiracy. Each key is Base64 whose first byte masks the rest;
 * NDecrypt unmasks it into text whose part before "+++" is a Base64 DES key for the license. The
 * Check methods read fields through GetLicenseField and throw on any mismatch, so they depend on
 * licenseBody set by the constructor.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Net;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Security.Cryptography;
using Microsoft.Win32;
using System.Text;

namespace Aspose.Win32
{
	internal class Licensing
	{
		/// <summary>
		/// Decrypted license plaintext; fields are found in it by plain substring search, and each
		/// field value must end with ";;".
		/// </summary>
		private string licenseBody;

		/// <summary>
		/// Keys are tried in array order, and only a CryptographicException moves on to the next
		/// key; a FormatException from bad Base64 or a missing "+++" marker leaves the constructor.
		/// </summary>
		internal Licensing(string[] keys, TextReader licenseReader)
		{
			// The reader is read to its end but not closed here, so the caller keeps ownership of
			// it.
			string licenseString = licenseReader.ReadToEnd();

			foreach(string key in keys)
				if(TryDecryptString(key, licenseString, ref this.licenseBody))
				{
					// Only the first key that decrypts is checked; if CheckPiracy throws, the
					// constructor fails even when later keys remain untried.
					this.CheckPiracy();
					return;
				}

			// Reached when every key failed, including when the keys array is empty.
			throw new Exception(Licensing.SimpleEncode(
				"Tia)|pGT.\"\u0001YùÚä\u0087ůœŤĈưǝƍɷȦȔ˖ʼ;̽ΤαѲЮӠҼճԭք֞زڱڇݖߢޛ࠱࣑ॴऄঠਇ")
				);
		}

		#region Attributes

		/// <summary>
		/// Sequential layout makes the marshaller fill the fields in declaration order; only
		/// dwNumberOfProcessors is read by this class.
		/// </summary>
		[StructLayout(LayoutKind.Sequential, Pack=1)] 
		private struct SYSTEM_INFO 
		{
			internal ushort wProcessorArchitecture; 
			internal ushort wReserved; 
			internal uint dwPageSize; 
			internal IntPtr lpMinimumApplicationAddress; 
			internal IntPtr lpMaximumApplicationAddress; 
			internal IntPtr dwActiveProcessorMask; 
			internal uint dwNumberOfProcessors; 
			internal uint dwProcessorType; 
			internal uint dwAllocationGranularity; 
			internal ushort wProcessorLevel; 
			internal ushort wProcessorRevision; 
		} 

		[DllImport("KERNEL32",CharSet=CharSet.Ansi)]
		private static extern void GetSystemInfo(out SYSTEM_INFO si);

		#endregion
		
		#region Publics

		/// <summary>
		/// Three tests throw the same message: a processor field of 8 on a machine not reporting 8,
		/// a body not starting with the encoded prefix, and a body containing "Version". A field of
		/// "4" passes the count test on any machine; a non-numeric value makes Int32.Parse throw a
		/// FormatException.
		/// </summary>
		internal void CheckPiracy()
		{
			string exceptionStr = Licensing.SimpleEncode(
				"W@VGYWc\u0010`\u0008\u000B\u000C·Û¡ÁŵŒĭćǷƙƅȱȰȘ˖ʸ̬ͤϠϡѬШӧҬվԪׁבئ۸ڈݜ\u07BE߉ࠔ࣍॥ऀষੌરઋଁ"+
				"\u0BBCయೇുඹ\u0E64\u0EE1ཡྡၬშᅧᇬቾዪፁ᎑ᐦᒸᔈᖜᚰᝈិᡁ\u1977ᧄᨨ᪅᮰᱘ᲗᶱḴẙ῁⁹Ⅳ↦⋢⌵⑷⒠◶☬✰➩"+
				"⣁⤃⨭⭰⮊Ⳝⷾ⸝⼨じㄠㆇ㊶㏆㓽㕙㘝㜾㠵㥃㨄㭺㱿㵤㹴㽴䁴䅤䉶䌧䐰䕖䙐䝙䠥䤣䨓䬐䳣䷌令侘兯剔匶呉嗳囖垉奡娵嬅峁"+
				"嶫弰怾懭抭摬敡曦枬椰樺毖沐渳濹炁牝现璈瘧矂祡稒箭絆绾羘脈芽萹薑蝅裷詴让赴軮遳釲鍭铫陼韠餄髐鰬鶽齄ꂊꋵꑇꖷ"+
				"꜈ꥴ\uAAC8갲권꾰녝늅듥똡럑맓묰뵼뺥삤숣쑥엡쟨줦쭣청캅");

			string numberOfCpus = this.GetLicenseField(Licensing.SimpleEncode("CQQz"));

			SYSTEM_INFO os;
			Licensing.GetSystemInfo(out os);
			uint os_numberOfCpus = os.dwNumberOfProcessors;

			// An empty string means the field is absent, so the processor count test is skipped.
			if(numberOfCpus != "")
				if(Int32.Parse(numberOfCpus) == 8 && os_numberOfCpus != 8)
					throw new Exception(exceptionStr);

			if(!licenseBody.StartsWith(Licensing.SimpleEncode("L")))
				throw new Exception(exceptionStr);

			// A raw IndexOf is used, so "Version" anywhere in the body fails, even inside another
			// field's text.
			if(licenseBody.IndexOf("Version")!= -1)
				throw new Exception(exceptionStr);
		}

		/// <summary>
		/// The license product must equal the calling assembly's ProductName, or else that name
		/// must occur as a substring of the SuiteMembers field, so "Cells" is accepted by
		/// "Words,Cells".
		/// </summary>
		internal void CheckManufacturerProduct()
		{
			string productName = this.GetLicenseField(Licensing.SimpleEncode("PskmezP"));

			// GetCallingAssembly gives the assembly whose code called this method, so the file
			// checked is the caller's, not this class's.
			Assembly currentAssembly = Assembly.GetCallingAssembly();
			FileVersionInfo fvi = FileVersionInfo.GetVersionInfo(currentAssembly.Location);
			string assemblyProductName = fvi.ProductName;

			if(assemblyProductName != productName)
			{
				string otherProductsList = this.GetLicenseField("SuiteMembers");

				if(otherProductsList.IndexOf(assemblyProductName) == -1)
					throw new Exception(Licensing.SimpleEncode(
						"Tia)|pGT.\"\u0001YùÚä\u0087ůœŤĈưǝƍɷȦȔ˖ʼ;̽ΤαѲЮӠҼճԭ֊")
						);
			}
		}

		/// <summary>
		/// Exact, case-sensitive comparison against the calling assembly's CompanyName.
		/// </summary>
		internal void CheckManufacturerCompany()
		{
			string companyName = this.GetLicenseField(Licensing.SimpleEncode("Cniyqw]"));

			Assembly currentAssembly = Assembly.GetCallingAssembly();
			string currentAssemblyLocation = currentAssembly.Location;
			FileVersionInfo fvi = FileVersionInfo.GetVersionInfo(currentAssemblyLocation);
			string assemblyCompanyName = fvi.CompanyName;

			if(assemblyCompanyName != companyName)
				throw new Exception(Licensing.SimpleEncode(
					"Tia)|pGT.\"\u0001YùÚä\u0087ůœŤĈưǝƍɷȦȔ˖ʼ;̽ΤάѡЯӱүձԺאքز۴ږܗ")
					);
		}

		/// <summary>
		/// The license owner must equal the RegisteredOwner value under HKLM exactly, including
		/// case.
		/// </summary>
		internal void CheckOwnerName()
		{
			string ownerName = this.GetLicenseField(Licensing.SimpleEncode("OvjlbWE\\%"));

			RegistryKey key = Registry.LocalMachine;
			key = key.OpenSubKey("SOFTWARE\\Microsoft\\Windows NT\\CurrentVersion");
			string registeredOwnerName = key.GetValue("RegisteredOwner").ToString();

			if(registeredOwnerName != ownerName)
				throw new Exception(Licensing.SimpleEncode(
					"Tia)|pGT.\"\u0001YùÚä\u0087ůœŤĈưǝƍɷȦȔ˖ʼ;̽ΤήѷЯӡһԾ")
					);

		}

		/// <summary>
		/// Same pattern as CheckOwnerName, using the RegisteredOrganization value.
		/// </summary>
		internal void CheckOrganizationName()
		{
			string organizationName = this.GetLicenseField(Licensing.SimpleEncode("Osch~p^P48\u000B\u0017ÞÈ©\u0084"));

			RegistryKey key = Registry.LocalMachine;
			key = key.OpenSubKey("SOFTWARE\\Microsoft\\Windows NT\\CurrentVersion");
			string registeredOrganizationName = key.GetValue("RegisteredOrganization").ToString();

			if(registeredOrganizationName != organizationName)
				throw new Exception(Licensing.SimpleEncode(
					"Tia)|pGT.\"\u0001YùÚä\u0087ůœŤĈưǝƍɷȦȔ˖ʼ;̽ΤήѲЦӥҧչԣׅօة۾ڊܗ")
					);

		}

		/// <summary>
		/// Unlike CheckManufacturerProduct, the file is given by path and there is no suite-member
		/// fallback.
		/// </summary>
		internal void CheckAssemblyProduct(string assemblyFile)
		{
			string productName = this.GetLicenseField(Licensing.SimpleEncode("Arwl}{HH\u0010#\u000B\u001DåÊ°"));

			FileVersionInfo fvi = FileVersionInfo.GetVersionInfo(assemblyFile);
			string assemblyProductName = fvi.ProductName;

			if(assemblyProductName != productName)
				throw new Exception(Licensing.SimpleEncode(
					"Arwl}{HH\u0010#\u000B\u001DåÊ°ÁůŇŤĐǿǌƖȱȡȂ˗ʼͽ̫ϨθРХӫҬգչ\u05CA֞شڱډݘߤފࠬࢁॴउডਉૼઐଇழమೂുභ")
					);
		}

		/// <summary>
		/// Exact comparison of the license field with the CompanyName of the file at the given
		/// path.
		/// </summary>
		internal void CheckAssemblyCompany(string assemblyFile)
		{
			string assemblyCompany = this.GetLicenseField(Licensing.SimpleEncode("Arwl}{HH\u0003>\t\tñÇ½"));

			FileVersionInfo fvi = FileVersionInfo.GetVersionInfo(assemblyFile);
			string assemblyCompanyName = fvi.CompanyName;

			if(assemblyCompanyName != assemblyCompany)
				throw new Exception(Licensing.SimpleEncode(
					"Arwl}{HH\u0003>\t\tñÇ½ÁůŇŤĐǿǌƖȱȡȂ˗ʼͽ̫ϨθРХӫҬգչ\u05CA֞شڱډݘߤފࠬࢁॴउডਉૼઐଇழమೂുභ")
					);
		}

		/// <summary>
		/// Takes the text after the last backslash and compares it case-insensitively with
		/// AssemblyFile: "C:\bin\Lib.DLL" gives "lib.dll". Without a backslash LastIndexOf is -1,
		/// so the whole path is compared; forward slashes are not split.
		/// </summary>
		internal void CheckAssemblyFile(string assemblyFile)
		{
			string licenseVersion = this.GetLicenseField("Version");
			// Only the exact field value "1.0" skips the file name comparison.
			if(licenseVersion == "1.0")		// License is valid for the any assembly
				return;

			int assemblyNameLen = assemblyFile.LastIndexOf("\\");
			string assemblyFileName = assemblyFile.Substring(assemblyNameLen + 1).ToLower();

			string assemblyName = this.GetLicenseField("AssemblyFile").ToLower();

			if(assemblyName != assemblyFileName)
				throw new Exception(Licensing.SimpleEncode(
					"Fhhl0wE\\%q\u000B\u001F°Ð«\u0094ŲāĥĚǣǜƉɳȬȈʄʽͿ̬ϷϡѮЮӰөսԸא֒بڱڐݑߵ߉ࠨࣈॣऄপਗ਼\u0AF5\u0AD7")
					);			
		}

		internal void CheckDomainNames( string url )
		{
			if(url == null)
				throw new ArgumentNullException("url");

			string domainNames = this.GetLicenseField("DomainNames");


			if(url.StartsWith("http://"))			// cut "http://"
				url = url.Substring(7);
			if(url.StartsWith("https://"))			// cut "https://"
				url = url.Substring(8);
			if(url.StartsWith("www."))				// cut "www."
				url = url.Substring(4);

			string[] urlParts = url.Split("/".ToCharArray());
			url = urlParts[0];				// leave first part url only

			string licDomain;
			foreach (string s in domainNames.Split(",".ToCharArray()))  
			{
				licDomain = s;
				if( licDomain.StartsWith("http://") )
					licDomain = licDomain.Substring(7, licDomain.Length - 7);
				if( licDomain.StartsWith("www.") )
					licDomain = licDomain.Substring(4, licDomain.Length - 4);

				if( url.ToLower() == licDomain.ToLower() )
					return;
			}
			throw new Exception(Licensing.SimpleEncode(
				"Dnihyw\u0004_!<\u0001YôÆ¡\u0092Ġŏīĝưǔƅɥȣșʄʭ\u0378̬ΤέѩТӡҧգԼ֊")
				);
		}

		/// <summary>
		/// Passes when any DNS address for the machine, in string form, exactly equals any
		/// comma-separated entry of the IpAddresses field.
		/// </summary>
		internal void CheckIpAddresses( string machineName )
		{
			if(machineName == null)
				throw new ArgumentNullException("machineName");

			string ipAddresses = this.GetLicenseField("IpAddresses");

			string[] licenseIps = ipAddresses.Split(",".ToCharArray());

			IPHostEntry hostEntry = new IPHostEntry();
			hostEntry = Dns.GetHostByName(machineName);
		                 
			foreach (IPAddress ipAddress in hostEntry.AddressList)
				foreach(string licenseIp in licenseIps)
					if(licenseIp == ipAddress.ToString())
						return;

			throw new Exception(Licensing.SimpleEncode(
				"TBT&YI\u0004P$5\u0016\u001CãÚä\u0085ůńķŉǾǖƐȱȭȐːʺ\u0378ͩϰΩѥѡӨҠճԼ\u05CAւإڿ")
				);
		}

		/// <summary>
		/// Throws only when the machine has more processors than licensed: a license of "4" fails
		/// on 8 processors and passes on 4. A missing field gives "" and Int32.Parse throws.
		/// </summary>
		internal void CheckCPUs()
		{
			string licenseCPUs = this.GetLicenseField("CPUs");

			SYSTEM_INFO os;
			Licensing.GetSystemInfo(out os);
			uint os_numberOfCpus = os.dwNumberOfProcessors;

			if(os_numberOfCpus > Int32.Parse(licenseCPUs))
				throw new Exception(Licensing.SimpleEncode(
					"Ntikuk\u0004^&q')Å\u0089¡\u0099ţńġčǣƙƐɹȥɑˊʬͽ̫ϡγРвӴҬճ\u0530ׂ֘إ۵ۄݐ߾߉࠰ࣉ॥ुনੀ\u0AF3જଊ\u0BA2థಟ")		
				);

		}

		#endregion

		#region Additionals

		/// <summary>
		/// Finds the first occurrence of the name, skips it plus one separator character and
		/// returns text up to the next ";;": with "Name=Acme;;" and field "Name" the result is
		/// "Acme". A shorter name can match inside a longer one, and a value without a following
		/// ";;" makes Substring throw.
		/// </summary>
		internal string GetLicenseField(string field)
		{
			int stPos = licenseBody.IndexOf(field, 0);

			if(stPos == -1)
				return "";

			int fnPos = licenseBody.IndexOf(";;", stPos);
			string value = licenseBody.Substring(stPos + field.Length + 1, fnPos - stPos - field.Length - 1);

			return value;
		}

		/// <summary>
		/// Returns "" when the field is absent.
		/// </summary>
		internal string GetLicenseName()
		{
			return this.GetLicenseField(Licensing.SimpleEncode("Lhgl~jA\u007F!<\u0001"));
		}

		internal string GetEditionName()
		{
			return this.GetLicenseField(Licensing.SimpleEncode("Eem}yvJ\u007F!<\u0001"));
		}

		#endregion

		#region Simple encoding

		/// <summary>
		/// XORs each character with the square of its index, so applying it twice restores the
		/// input: at index 3 the mask is 9 and 'A' (0x41) becomes 'H' (0x48). The cast to char
		/// keeps only the low 16 bits of the result. The assert runs only in debug builds.
		/// </summary>
		internal static string SimpleEncode(string value)
		{
			StringBuilder builder = new StringBuilder();
			for (int index = 0; index < value.Length; index++)
			{
				char c = (char)(value[index] ^ (index * index));
				System.Diagnostics.Debug.Assert(c != '\0', "Cannot encode string.");
				builder.Append(c);
			}
			return builder.ToString();
		}

		#endregion

		#region Encoding/Decoding functions
		/// <summary>
		/// decryptedString is assigned only after DecryptString returns, so on failure it keeps its
		/// previous value.
		/// </summary>
		private static bool TryDecryptString(string key, string encryptedString, ref string decryptedString)
		{
			try {
				decryptedString = DecryptString(key, encryptedString);
				return true;
			}
			catch(CryptographicException) {
				return false;
			}
		}
		
		private static string DecryptString(string keyFileContent, string encryptedString)
		{
			// base64 decode
			byte[] keyFile;

			keyFile = Convert.FromBase64String(keyFileContent);

			// Rejects an empty key before byte 0 is read as the mask.
			if(keyFile.Length < 1)
				 throw new Exception(Licensing.SimpleEncode(
					"Kd})vpHT`2\u000B\u0017äÌª\u0095ĠňķŉǹǗƒɰȬȘˀ˸")
					 );

			byte Mask = keyFile[0];
			byte[] License = new byte[keyFile.Length - 1];

			for(int i = 0; i < License.Length; i++)
				License[i] = keyFile[i + 1];

			string Decoded = NDecrypt(License, Mask);

			// Without "+++", IndexOf returns -1 and Substring throws an
			// ArgumentOutOfRangeException, which TryDecryptString does not catch.
			string encodedDESKey = Decoded.Substring(0, Decoded.IndexOf("+++"));

			// Step 1. Decode the DES key.
			byte[] DESKey = Convert.FromBase64String(encodedDESKey);

			// Step 2. Describe the DES initialization vector
			byte[] DESIV = {1, 2, 3, 4, 5, 6, 7, 8, 9, 0x10, 0x11, 0x12, 0x13, 0x14, 0x15, 0x16  };

			// Step 3. Create a new DES service provider
			DES des = new DESCryptoServiceProvider();

			// Step 4. Convert license text to a byte array  
			UnicodeEncoding ByteConverter = new UnicodeEncoding();
			// The license characters are encoded as UTF-16 bytes to form the ciphertext, and the
			// plaintext is decoded the same way.
			byte[] encryptedLicense = ByteConverter.GetBytes(encryptedString);

			// Step 5. Decrypt the message
			MemoryStream decoded = new MemoryStream();
			CryptoStream decodedStream = new CryptoStream(decoded, des.CreateDecryptor(DESKey, DESIV), CryptoStreamMode.Write);

			decodedStream.Write(encryptedLicense, 0, encryptedLicense.Length);
			// Close flushes the final block and its padding check; a wrong key usually fails here
			// with the CryptographicException that TryDecryptString turns into false.
			decodedStream.Close();

			return ByteConverter.GetString(decoded.ToArray());
		}

		/// <summary>
		/// Each byte is XORed with the mask, then rotated right by two bits: byte 0x07 with mask
		/// 0x01 gives 0x06, which rotates to 0x81. The result is then decoded as ASCII, which turns
		/// bytes above 0x7F into '?'.
		/// </summary>
		private static string NDecrypt(byte[] toBeEncrypt, byte key) 
		{
			byte[] TempBytes = new byte[toBeEncrypt.Length];
			byte thisByte;
		
			// XOR with maskByte
			int i;
			for (i = 0; i < toBeEncrypt.Length; i+=1) 
			{
				thisByte = toBeEncrypt[i];
				// The XOR of two bytes stays in 0..255, so parsing its text always succeeds and
				// matches a cast.
				thisByte = byte.Parse((thisByte^key).ToString());

			      // Using byte shifting
			      thisByte = RightCyclingShiftBit(thisByte, 2);
				TempBytes[i] = thisByte;
			}

			// ASCII gives one character per byte, so the array is filled exactly.
			char[] theseChars = new char[toBeEncrypt.Length];
			ASCIIEncoding ByteConverter = new ASCIIEncoding();
			Decoder decode;
			decode = ByteConverter.GetDecoder();
			decode.GetChars(TempBytes, 0, TempBytes.Length, theseChars, 0);
			string tempString  = "";
			foreach(char c in theseChars)
			  tempString  = tempString  + c ;

			return tempString;
		}

		/// <summary>
		/// Each pass moves bit 0 into bit 7 after shifting right, so a shift of 8 returns the input
		/// unchanged and the result stays within 0..255.
		/// </summary>
		private static byte RightCyclingShiftBit(byte objectByte, int shiftValue)
		{
			int bitHolder = 0;
			int thisByte = objectByte;
			byte rValue = 0;

			for (int i= 1; i <= shiftValue; i++) 
			{
				// Grab first bit
				bitHolder = thisByte & 0x1;
				
				// Shift byte to the right
				thisByte >>= 1;

				// If bit 1 is set then set bit 8 
				if (bitHolder > 0) 
				   thisByte += 0x80;					
			}

			rValue = byte.Parse(thisByte.ToString());
			return rValue;
		}
		#endregion
	}
}
