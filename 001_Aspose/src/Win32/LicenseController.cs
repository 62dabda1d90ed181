/*
 * Loads a license from a file path or a TextReader into static state, then checks that state on
 * demand and gates features by edition. Each SetLicense overload ends in SetLicenseFromReader,
 * which builds a Licensing object and derives the license type, edition and, for web types, the
 * request URL and server machine name. CheckLicense must run after a SetLicense call; before one,
 * or after a call with no license source, the controller reports evaluation mode and skips every
 * check. CheckEdition compares a requested edition against the loaded one.
 */
namespace Aspose.Win32
{
    using System.IO;
    using System.Reflection;
    using System.Web.UI;
    using System;
    using System.Text;

    internal class LicenseController
    {
        /// <summary>
        /// Built-in keys that SetLicenseFromReader passes after the caller's own decrypt key when
        /// building the Licensing object.
        /// </summary>
        private const string AsposeComponentKey = "COMPONENT_DECRYPT_KEY_PLACEHOLDER";
        private const string AsposeOfficeKey = "OFFICE_DECRYPT_KEY_PLACEHOLDER";
        private const string AsposeReportKey = "REPORT_DECRYPT_KEY_PLACEHOLDER";
        /// <summary>
        /// Null means evaluation mode. Like the other fields, it is static and shared by every
        /// caller in the application domain, so each SetLicense call overwrites the previous
        /// license.
        /// </summary>
        private static Licensing gLicense;
        private static LicenseType gLicenseType;
        private static string gCallingAssemblyFile;
        private static string gUrl;
        private static string gMachineName;
        /// <summary>
        /// Starts at Enterprise, so CheckEdition raises nothing for any edition up to Enterprise
        /// before a license is loaded.
        /// </summary>
        private static EditionType gEditionType = EditionType.Enterprise;
        /// <summary>
        /// Once set to true, it stays true for later calls because no method here clears it, and
        /// CheckLicense then skips the assembly, domain and server checks.
        /// </summary>
        private static bool gIsCOM = false;

        /// <summary>
        /// The public overloads only choose between the file and reader paths, and pass a null Page
        /// when the caller gives none.
        /// </summary>
        internal static void SetLicense(string callingAssemblyFile, string decryptKey, string licenseFile)
        {
            SetLicenseFromFile(callingAssemblyFile, decryptKey, licenseFile, null);
        }

        internal static void SetLicense(string callingAssemblyFile, string decryptKey, string licenseFile, Page page)
        {
            SetLicenseFromFile(callingAssemblyFile, decryptKey, licenseFile, page);
        }

        internal static void SetLicenseCOM(string callingAssemblyFile, string decryptKey, string licenseFile)
        {
            // Case-insensitive path comparison: COM mode applies only when the reported calling
            // assembly is the executing assembly itself.
            if (String.Compare(callingAssemblyFile, Assembly.GetExecutingAssembly().Location, true) == 0)
                gIsCOM = true;

            SetLicenseFromFile(callingAssemblyFile, decryptKey, licenseFile, null);
        }

        internal static void SetLicense(string callingAssemblyFile, string decryptKey, TextReader licenseReader)
        {
            SetLicenseFromReader(callingAssemblyFile, decryptKey, licenseReader, null);
        }

        internal static void SetLicense(string callingAssemblyFile, string decryptKey, TextReader licenseReader, Page page)
        {
            SetLicenseFromReader(callingAssemblyFile, decryptKey, licenseReader, page);
        }

        /// <summary>
        /// Runs the checks that match the license type stored by the last SetLicense call, using
        /// the file path, URL and machine name captured then rather than current values.
        /// </summary>
        internal static void CheckLicense()
        {
            try
            {
                // Evaluation mode is not an error here; it returns without any check.
                if (IsEval())
                    return;

                gLicense.CheckManufacturerCompany();
                gLicense.CheckManufacturerProduct();

                // Winform and Webform check owner and organization even in COM mode; the OEM,
                // Website, Webserver and Unlimited branches do their checks only outside COM mode.
                switch (gLicenseType)
                {
                    case LicenseType.Winform:
                        gLicense.CheckOwnerName();
                        gLicense.CheckOrganizationName();
                        break;
                    case LicenseType.Webform:
                        gLicense.CheckOwnerName();
                        gLicense.CheckOrganizationName();
                        break;
                    case LicenseType.Winoem:
                        if (!gIsCOM)
                        {
                            gLicense.CheckAssemblyFile(gCallingAssemblyFile);
                            gLicense.CheckAssemblyCompany(gCallingAssemblyFile);
                            gLicense.CheckAssemblyProduct(gCallingAssemblyFile);
                        }
                        break;
                    case LicenseType.Weboem:
                        if (!gIsCOM)
                        {
                            gLicense.CheckAssemblyFile(gCallingAssemblyFile);
                            gLicense.CheckAssemblyCompany(gCallingAssemblyFile);
                            gLicense.CheckAssemblyProduct(gCallingAssemblyFile);
                        }
                        break;
                    case LicenseType.Website:
                        if (!gIsCOM)
                            gLicense.CheckDomainNames(gUrl);
                        break;
                    case LicenseType.Webserver:
                        if (!gIsCOM)
                        {
                            // gMachineName comes from the Page given at load time, so a Webserver
                            // license loaded without a Page never reaches here; loading throws
                            // first.
                            gLicense.CheckCPUs();
                            gLicense.CheckIpAddresses(gMachineName);
                        }
                        break;
                    case LicenseType.Unlimited:
                        if (!gIsCOM)
                            gLicense.CheckAssemblyCompany(gCallingAssemblyFile);
                        break;
                    default:
                        throw new Exception(Licensing.SimpleEncode("Uoog\u007FnJ\u0011,8\u0007\u001CþÚ¡ÁŴŘĴČƾ"));
                }
            }
            catch (Exception exception1)
            {
                // Every failure inside the try, including the default-branch exception, is
                // rethrown as a new Exception combining the license type name and the inner
                // message; the original exception is not attached as InnerException.
                throw new Exception(string.Format(Licensing.SimpleEncode("Snv{i5\u0004E(4\u0016\u001C°À·ÁšāĴěǿǛƈɴȭɑ˓ʰ̡ͤΤ\u0380ѳбӫҺյչןׁؽڱڈݐ߳ތ࣒ࠪ॥ॏ\u09E4\u0A52ડ\u0A84"), LicenseTypeToString(gLicenseType), exception1.Message));
            }
        }

        internal static bool IsEval()
        {
            return (gLicense == null);
        }

        /// <summary>
        /// Compares the enum values directly, so the request fails when wantEditionType has a
        /// larger underlying value than the loaded edition. The message includes the caller's text,
        /// both edition names and the license's Product field.
        /// </summary>
        internal static void CheckEdition(EditionType wantEditionType, string message)
        {
            if (wantEditionType > gEditionType)
            {
                throw new Exception(string.Format(
                    Licensing.SimpleEncode("{1y)EwB^2%\u0011\u0017ñÝ¡\u008DŹčŤĝǸǐƗȱȦȔ˅ʭ̻ͥϡϡѩвҤҦվԵםבءۧڅݐ\u07FCވࠦ࣍॥ुভੇરં୕\u0BACౠ\u0CF4ീ\u0DF0\u0E64\u0EE0ཫ\u0FEFာႡᅦᇼቤኹ፝Ꮮᐵᒣᕄᖕ\u16F9ᝊឡ\u180Fᥳᧄᩤ᪈ᯥᱍ\u1C8C᷾Ḳẘ῞‼Ⅳ⇩⋽⌮⑵ⓡ◰☦✰➬⣗⤔⩠⭷⮁Ⳙⷤ⸜⼶いㅳ㇁㊱㏙㒰㔍㘋㝱㠻㤃㩙㬹㱕㵭㹭㽵䁩䅮䉪䌧䐰䕉䙈䝔䠡䤢䨁䭙䳳䷁亡侂八刁匬吝嗤囉埞夾婯嬆峓嶮弾怨懷抱摯攲曡柧楳樶毉泞渐濣炋牝珥璊瘰矒礯稚篷絔线羰脊芥萲藞蜋補詴诠走軨遯釯鍐铰陠韼饗骟鰨鶥鼉ꂕꊰꑏꖫ꜓ꤠ\uAACC갫궛꿵넙늍듿똦랞릊뭹뵉뺦샱쉡쑣얠쟪쥩쭷첶캄퀅툯퐱햌ퟍ\uD9E4\uDB19\uDD7E\uDF0E\uE12F\uE296\uE4B3\uE6DE\uE8BE\uEA18\uEC17\uEE21\uF02F\uF242\uF441\uF637\uF873辶ﱩ︮PɴѶ٪ࡸ\u0A78\u0C57๔ၯቱᐐᘖᢰ᫜ᲴẆⅲ⍀┠✌⦰⯀ⶋつ㈲㑑㛈㢰㭳㴬㿪䆲䑥䙯䢤䪝䵸伸凊厚嘳墱媂嵖忢應搽曎極欓淤灊狿璗眗禸簤绔腖菸虤裠譫路逮"),
                    message, EditionTypeToString(wantEditionType), EditionTypeToString(gEditionType), gLicense.GetLicenseField("Product")));
            }
        }

        /// <summary>
        /// Uses a non-null reader to build a license and a null reader to switch to evaluation
        /// mode. The calling assembly path is stored in both cases.
        /// </summary>
        private static void SetLicenseFromReader(string callingAssemblyFile, string decryptKey, TextReader licenseReader, Page page)
        {
            gCallingAssemblyFile = callingAssemblyFile;

            if (licenseReader != null)
            {
                // The caller's key comes first, followed by the three built-in keys.
                string[] decryptKeys = { decryptKey, AsposeReportKey, AsposeOfficeKey, AsposeComponentKey };
                gLicense = new Licensing(decryptKeys, licenseReader);

                gLicenseType = StringToLicenseType(gLicense.GetLicenseName());

                // Unlimited licenses ignore any edition name and count as Enterprise.
                if (gLicenseType == LicenseType.Unlimited)
                    gEditionType = EditionType.Enterprise;
                else
                    gEditionType = StringToEditionType(gLicense.GetEditionName());

                // Only Website and Webserver licenses need the Page, and they throw
                // ArgumentNullException without it. gLicense is already assigned at that point, so
                // IsEval returns false even though the call failed.
                if (gLicenseType == LicenseType.Website || gLicenseType == LicenseType.Webserver)
                {
                    if (page == null)
                        throw new ArgumentNullException("page", "Page parameter is required for this type of license.");

                    gUrl = page.Request.Url.ToString();
                    gMachineName = page.Server.MachineName;
                }
            }
            else
            {
                // Clearing the license puts the controller into evaluation mode. gLicenseType
                // keeps its old value, but CheckLicense returns before reading it.
                gLicense = null;
                gEditionType = EditionType.Enterprise;
            }
        }
        /// <summary>
        /// A null or empty path takes the evaluation path, and any Page is dropped.
        /// </summary>
        private static void SetLicenseFromFile(string callingAssemblyFile, string decryptKey, string licenseFile, Page page)
        {
            if (null != licenseFile && licenseFile.Length > 0)
            {
                // The file is read as UTF-7, and the reader is disposed when SetLicenseFromReader
                // returns, so all reading has to finish inside that call.
                using (var licenseReader = new StreamReader(licenseFile, new UTF7Encoding()))
                    SetLicenseFromReader(callingAssemblyFile, decryptKey, licenseReader, page);
            }
            else
                SetLicenseFromReader(callingAssemblyFile, decryptKey, null, null);
        }

        /// <summary>
        /// Encodes the license name and compares it with stored encoded forms. An unmatched name
        /// throws, which aborts SetLicenseFromReader after gLicense is assigned.
        /// </summary>
        private static LicenseType StringToLicenseType(string value)
        {
            string license = Licensing.SimpleEncode(value);

            if (license == "Whjo\u007FkI")
                return LicenseType.Winform;
            else if (license == "Wdfo\u007FkI")
                return LicenseType.Webform;
            else if (license == "Whjfut")
                return LicenseType.Winoem;
            else if (license == "Wdffut")
                return LicenseType.Weboem;
            else if (license == "WdfzymA")
                return LicenseType.Website;
            else if (license == "WdfzukRT2")
                return LicenseType.Webserver;
            else if (license == "Uoh`}pPT$")
                return LicenseType.Unlimited;
            else
                throw new Exception(Licensing.SimpleEncode("Uoog\u007FnJ\u0011,8\u0007\u001CþÚ¡ÁŴŘĴČƾ"));
        }

        private static string LicenseTypeToString(LicenseType value)
        {
            switch (value)
            {
                case LicenseType.Winform:
                    return Licensing.SimpleEncode("");
                case LicenseType.Webform:
                    return Licensing.SimpleEncode("Wdf)T|RT,>\u0014\u0014õÇ°");
                case LicenseType.Winoem:
                    return Licensing.SimpleEncode("Whjm\u007FnW\u0011\u0001!\u0014\u0015ùÊ¥\u0095ũŎĪŉǔǜƔɽȯȈˉʼ;̽");
                case LicenseType.Weboem:
                    return Licensing.SimpleEncode("Wdf)QiT])2\u0005\rùÆªÁńńĴąǿǀƉɴȮȅ");
                case LicenseType.Website:
                    return Licensing.SimpleEncode("Wdf)TvIP)?D7ñÄ¡ÁńńĴąǿǀƉɴȮȅ");
                case LicenseType.Webserver:
                    return Licensing.SimpleEncode("Wdf)C|VG%#D=õÙ¨\u008EŹŌġćǤ");
                case LicenseType.Unlimited:
                    return Licensing.SimpleEncode("Uoh`}pPT$");
                default:
                    throw new Exception(Licensing.SimpleEncode("Uoog\u007FnJ\u0011,8\u0007\u001CþÚ¡ÁŴŘĴČƾ"));
            }
        }

        /// <summary>
        /// Works like StringToLicenseType for edition names. An empty edition name maps to Basic,
        /// and any other unmatched name throws.
        /// </summary>
        private static EditionType StringToEditionType(string value)
        {
            string edition = Licensing.SimpleEncode(value);

            if (edition == "EoplbiVX34")
                return EditionType.Enterprise;
            else if (edition == "Cnvy\u007FkEE%")
                return EditionType.Corporate;
            else if (edition == "PskoujWX/?\u0005\u0015")
                return EditionType.Professional;
            else if (edition == "SuegtxVU")
                return EditionType.Standard;
            else if ((edition == "B`w`s") || (edition.Length == 0))
                return EditionType.Basic;
            else
                throw new Exception(Licensing.SimpleEncode("Iorh|p@\u0011%5\r\rùÆªÁŴŘĴČƾ"));
        }

        /// <summary>
        /// Converts an edition back to its encoded display name for CheckEdition's message. An
        /// undefined enum value throws.
        /// </summary>
        private static string EditionTypeToString(EditionType value)
        {
            switch (value)
            {
                case EditionType.Basic:
                    return Licensing.SimpleEncode("B`w`s");
                case EditionType.Standard:
                    return Licensing.SimpleEncode("SuegtxVU");
                case EditionType.Professional:
                    return Licensing.SimpleEncode("PskoujWX/?\u0005\u0015");
                case EditionType.Corporate:
                    return Licensing.SimpleEncode("Cnvy\u007FkEE%");
                case EditionType.Enterprise:
                    return Licensing.SimpleEncode("EoplbiVX34");
                default:
                    throw new Exception(Licensing.SimpleEncode("Iorh|p@\u0011%5\r\rùÆªÁŴŘĴČƾ"));
            }
        }
    }
}
