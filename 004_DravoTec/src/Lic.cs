/*
 * Decides which product edition this machine is licensed for. DoWork first collects the MAC
 * strings of the network interfaces. CheckLicenseOnPC then reads either the plain cfg\_lic file
 * (CD code, user code, activation code) or the encrypted JSON cfg\_lic2 file. Both paths match a
 * MAC taken from the license against that list and decode a CD code in GetSoftwareData, which
 * fills VersionId, SwId and SwModule. Each failed step leaves a message in Error, and the HTTP
 * helpers build OAuth and license requests for the online service named by the Academy properties.
 */
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net.Http;
using System.Net.NetworkInformation;
using System.Threading.Tasks;

namespace DravoTec
{
    /// <summary>
    /// Runs as a CustomThread; each DoWork call performs one full license pass.
    /// </summary>
    public class Lic : CustomThread
    {
        /// <summary>
        /// These credentials and endpoints feed GetOAuthToken and GetLicenseData; nothing in this
        /// class assigns them.
        /// </summary>
        public string AcademyUserName { get; set; }
        public string AcademyPassword { get; set; }
        public string AcademyServiceUrl { get; set; }
        public string AcademyTokenServiceUrl { get; set; }

        /// <summary>
        /// The folder &lt;sysDir&gt;\cfg, searched for the _lic and _lic2 files.
        /// </summary>
        private readonly string _cfgDir;

        /// <summary>
        /// Starts as DEMO and is replaced by GetSoftwareData with the first decoded byte of the CD
        /// code.
        /// </summary>
        private VersionId _versionId;
        public VersionId VersionId => _versionId;
        public string VersionName => GetVersionName();

        private string _company;
        /// <summary>
        /// Holds the message of the latest failed step. ReadLicenseFile and ReadAcademyLicenseFile
        /// test its Length, so it is kept non-null.
        /// </summary>
        private string _error;
        public string Error => _error;

        /// <summary>
        /// The three raw lines of the _lic file, in file order.
        /// </summary>
        private string _cdcode;
        public string CdCode => _cdcode;

        private string _usercode;
        public string UserCode => _usercode;

        private string _activationcode;
        public string ActivationCode => _activationcode;

        public string SwName => GetSoftwareName();

        /// <summary>
        /// Built by GetSoftwareData from two decoded bytes, and also used as the multiplier in
        /// GetActivationCode.
        /// </summary>
        private int _softwareId;
        public int SwId => _softwareId;
        private int _softwareModule;
        public int SwModule => _softwareModule;

        /// <summary>
        /// MAC strings as PhysicalAddress.ToString gives them: uppercase hex with no separators.
        /// Matching is by exact string equality, so LoadMacAddresses must run before any license
        /// check or every check fails.
        /// </summary>
        private List<string> macAddresses;

        /// <summary>
        /// sysDir is the folder that holds cfg; company selects the product name and the release
        /// format.
        /// </summary>
        public Lic(string sysDir, string company)
        {
            _cfgDir = Path.Combine(sysDir, "cfg");
            _versionId = VersionId.DEMO;
            _company = company;
            _error = string.Empty;
            macAddresses = new List<string>();
        }

        /// <summary>
        /// An empty company code gives "???", and any code not listed here gives "Oberon".
        /// </summary>
        private string GetSoftwareName()
        {
            string aux = "";
            switch (_company)
            {
                case "":
                    aux = "???";
                    break;
                case "VNT":
                    aux = "Alpha Panels";
                    break;
                case "VMR":
                    aux = "By-alarm Manager";
                    break;
                case "FCC":
                    aux = "SmartFarm";
                    break;
                default:
                    aux = "Oberon";
                    break;
            }
            return aux;
        }

        /// <summary>
        /// Any VersionId other than the three named editions, DEMO included, reads as "Demo".
        /// </summary>
        private string GetVersionName()
        {
            string aux = "";
            switch (_versionId)
            {
                case VersionId.OB_LIGHT:
                    aux = "Light";
                    break;
                case VersionId.OB_PRO:
                    aux = "Professional";
                    break;
                case VersionId.OB_ADV:
                    aux = "Advanced";
                    break;
                default:
                    aux = "Demo";
                    break;
            }
            return aux;
        }

        /// <summary>
        /// Builds the release string from the product version of the running executable. mask is a
        /// numeric format applied to each part, so mask "00" with version 1.2.3 gives "01.02.03".
        /// </summary>
        private string GetRelease(string mask = "")
        {
            string aux = "";
            string filename = Process.GetCurrentProcess().MainModule.FileName;
            // For VMR only major and minor are shown, e.g. "1.2"; other companies also get the
            // build part.
            if (_company == "VMR")
            {
                aux = FileVersionInfo.GetVersionInfo(filename).ProductMajorPart.ToString(mask);
                aux = aux + "." + FileVersionInfo.GetVersionInfo(filename).ProductMinorPart.ToString(mask);
            }
            else
            {
                aux = FileVersionInfo.GetVersionInfo(filename).ProductMajorPart.ToString(mask);
                aux = aux + "." + FileVersionInfo.GetVersionInfo(filename).ProductMinorPart.ToString(mask);
                aux = aux + "." + FileVersionInfo.GetVersionInfo(filename).ProductBuildPart.ToString(mask);
            }
            return aux;
        }

        #region ricerca file di licenza e lettura MacAddresses

        /// <summary>
        /// Prefers the plain _lic file and reads _lic2 only when _lic is missing. The result of
        /// whichever reader runs replaces Error.
        /// </summary>
        public void CheckLicenseOnPC()
        {
            string filePath = Path.Combine(_cfgDir, "_lic");
            if (File.Exists(filePath))
                _error = ReadLicenseFile(filePath);
            else
            {
                filePath = Path.Combine(_cfgDir, "_lic2");
                if (!File.Exists(filePath))
                    _error = "File di licenza non trovato";
                else
                    _error = ReadAcademyLicenseFile(filePath);
            }
        }

        #region (VNT - VMR - OB)

        // %SysDir%\cfg\_lic
        private string ReadLicenseFile(string filePath)
        {
            try
            {
                // Expects the CD code, the user code and the activation code, one per line.
                StreamReader file = new StreamReader(filePath);
                _cdcode = file.ReadLine();
                _usercode = file.ReadLine();
                _activationcode = file.ReadLine();
                file.Close();
                file.Dispose();
            }
            catch (Exception ex)
            {
                _error = ex.Message;
                return _error;
            }
            // The user code must decode to one of this machine's MACs before anything else is
            // checked. On success ValidateUserCode returns "", which also clears Error before
            // GetSoftwareData writes to it.
            _error = ValidateUserCode(_usercode);
            if (_error.Length > 0)
                return _error;
            //####################################
            //#### Elaboro il codice CD        ###
            //####################################
            GetSoftwareData(CdCode);
            // GetSoftwareData reports only through _error, hence this Length check right after it.
            if (_error.Length > 0)
                return _error;
            //####################################
            //#### Genero il codice di attivaz ###
            //####################################
            if (GetActivationCode(_softwareId, _usercode) != _activationcode)
                _error = "Error on Activation Code";
            // The activation code is recomputed from the decoded software id and the user code and
            // must equal the file's third line exactly; otherwise Error holds the mismatch
            // message.
            return _error;
        }

        /// <summary>
        /// Turns a decimal user code into a 12-character uppercase hex MAC string. The value is
        /// split into twelve 4-bit digits, lowest first, then reversed so the highest digit leads,
        /// and only the low 48 bits take part. Example: "255" gives digits 15, 15 and ten zeros,
        /// which become "0000000000FF".
        /// </summary>
        private string GetMacAddress(string userCode)
        {
            long num = Convert.ToInt64(userCode);
            List<byte> lb = new List<byte>();
            for (int i = 0; i < 12; i++)
            {
                lb.Add((byte)(num % 16));
                num /= 16;
            }
            lb.Reverse();
            for (int i = 0; i < lb.Count; i++)
            {
                // Adding 48 maps 0-9 to ASCII '0'-'9', and adding 55 maps 10-15 to 'A'-'F', the
                // same form PhysicalAddress.ToString uses.
                if (lb[i] >= 0 && lb[i] <= 9)
                    lb[i] += 48;
                else if (lb[i] >= 10 && lb[i] <= 15)
                    lb[i] += 55;
            }
            string aux = System.Text.Encoding.UTF8.GetString(lb.ToArray());
            return aux;
        }

        /// <summary>
        /// Turns a MAC string into a decimal user code. Separators are stripped, the two-character
        /// byte groups are put in reverse order, and the result is read as one hex number. Example:
        /// "00-11-22-33-44-55" becomes "554433221100" before parsing, and a trailing odd character
        /// is dropped because only full pairs are copied.
        /// </summary>
        private string GetUserCode(string mac)
        {
            mac = mac.Replace(":", "");
            mac = mac.Replace("-", "");
            // rovescio, 2 bytes alla volta
            string reversed = "";
            for (int i = 0; i + 1 < mac.Length; i += 2)
                reversed = mac.Substring(i, 2) + reversed;
            mac = reversed;
            return Convert.ToInt64(mac, 16).ToString().ToUpper();
        }

        /// <summary>
        /// The code is softwareId times the numeric user code, minus a fixed constant, written in
        /// decimal. That is cut into six-digit groups from the left, and each group is rewritten in
        /// uppercase hex and joined with '-'. Example: a result of 1234567890 gives groups 123456
        /// and 7890, so the code is "1E240-1ED2".
        /// </summary>
        private string GetActivationCode(int softwareId, string userCode)
        {
            string aux = "";
            long code = softwareId * Convert.ToInt64(userCode) - 9876556789;
            string digits = code.ToString();
            while (digits.Length >= 6)
            {
                aux = aux + "-" + Convert.ToInt64(digits.Substring(0, 6)).ToString("X");
                digits = digits.Substring(6);
            }
            if (digits.Length > 0)
                aux = aux + "-" + Convert.ToInt64(digits).ToString("X");
            // Every group is prefixed with '-', so the leading one is removed here.
            if (aux.StartsWith("-"))
                aux = aux.Substring(1);
            return aux;
        }

        /// <summary>
        /// Returns "" when the MAC encoded in the user code belongs to a local interface, otherwise
        /// an error message.
        /// </summary>
        private string ValidateUserCode(string userCode)
        {
            //MAC ADDRESS - CALCOLO IL MAC E CONTROLLO CHE CI SIA
            string mac = GetMacAddress(userCode);
            int ix = macAddresses.FindIndex(x => x == mac);
            if (ix < 0)
                return "UserCode not valid";
            else
                return "";
        }
        #endregion

        #region formato academy
        /// <summary>
        /// The _lic2 file is ASCII text that Functions.DB_Decrypto turns into JSON for AcademyLic.
        /// Its licdata field is itself a JSON string and is parsed a second time into
        /// LicenseResponse.
        /// </summary>
        private string ReadAcademyLicenseFile(string filePath)
        {
            try
            {
                string aux = File.ReadAllText(filePath, System.Text.Encoding.ASCII);
                aux = Functions.DB_Decrypto(aux);
                AcademyLic aLic = JsonConvert.DeserializeObject<AcademyLic>(aux);
                // devicemac must equal a local MAC string exactly, so it has to be in the same
                // uppercase, separator-free form.
                int ix = macAddresses.FindIndex(x => x == aLic.devicemac);
                if (ix < 0)
                {
                    _error = "Devicemac not valid";
                    return _error;
                }
                LicenseResponse lR = JsonConvert.DeserializeObject<LicenseResponse>(aLic.licdata);
                if (lR == null || lR.product == null)
                {
                    _error = "Data license not valid";
                    return _error;
                }
                //####################################
                //#### Elaboro il codice CD        ###
                //####################################
                GetSoftwareData(lR.product.serial);
                // The product serial is decoded exactly like the CD code of the _lic format.
                if (_error.Length > 0)
                    return _error;
                else
                    return "";
            }
            catch (Exception ex)
            {
                // A failure in reading, decrypting or parsing ends here, and the exception message
                // becomes the result.
                _error = ex.Message;
                return _error;
            }
        }
        #endregion

        private string CheckLicenseOnLine()
        {
            return "";
        }

        /// <summary>
        /// Posts jsonContent as ASCII-encoded application/json and returns the response body
        /// decoded as UTF-8. A non-success status or any exception yields an empty string.
        /// </summary>
        private static async Task<string> SendPostAsync(string url, string jsonContent)
        {
            string aux = "";
            try
            {
                HttpClient httpClient = new HttpClient();
                var httpContent = new StringContent(jsonContent, System.Text.Encoding.ASCII, "application/json");

                var response = await httpClient.PostAsync(url, httpContent);
                if (response.IsSuccessStatusCode)
                {
                    var result = response.Content.ReadAsByteArrayAsync().Result;
                    var xstring = System.Text.Encoding.UTF8.GetString(result);
                    aux = xstring;
                }
            }
            catch (Exception)
            {
            }
            return aux;
        }

        /// <summary>
        /// Requests a token with the OAuth password grant from AcademyTokenServiceUrl. On an
        /// exception the message goes to _error and null is returned.
        /// </summary>
        private OAuthResponse GetOAuthToken(String username, String password)
        {
            OAuthResponse retVal = null;
            string url = AcademyTokenServiceUrl;
            try
            {
                //configurazioni
                OAuthRequest req = new OAuthRequest();
                req.client_id = 2;
                req.client_secret = "<CLIENT_SECRET>";
                req.scope = "*";
                req.username = username;
                req.password = password;
                req.grant_type = "password";

                string jsonContent = JsonConvert.SerializeObject(req);
                // .Result blocks the calling thread until the post completes.
                string aux = SendPostAsync(url, jsonContent).Result;
                retVal = JsonConvert.DeserializeObject<OAuthResponse>(aux);
            }
            catch (Exception ex)
            {
                _error = ex.Message;
            }
            return retVal;
        }

        /// <summary>
        /// Asks AcademyServiceUrl for license data. The numbered request fields carry, in order:
        /// token, user, an empty value, software code, device MAC, dealer and extra info.
        /// </summary>
        private LicenseResponse GetLicenseData(string oauthToken, string user, string swcode, string devicemac, string dealer, string info)
        {
            LicenseResponse retVal = null;
            string AccessUrl = AcademyServiceUrl;
            try
            {
                //configurazione
                LicenseRequest req = new LicenseRequest();
                req.r01 = oauthToken;
                req.r02 = user;
                req.r03 = "";
                req.r04 = swcode;
                req.r05 = devicemac;
                req.r06 = dealer;
                req.r07 = info;
                string jsonContent = JsonConvert.SerializeObject(req);
                //chiamo il servizio online
                string aux = SendPostAsync(AccessUrl, jsonContent).Result;
                retVal = JsonConvert.DeserializeObject<LicenseResponse>(aux);
            }
            catch (Exception ex)
            {
                retVal = null;
                _error = ex.Message;
            }
            return retVal;
        }
        #endregion //ricerca file di licenza

        #region calcoli codice CD, base 64, MacAddress
        /// <summary>
        /// Decodes a CD code into edition, software id and module. The dash-free code is read two
        /// characters per byte using the base-81 digit set of HexToByte. The first byte is the key
        /// for Functions.Taltavio_Decrypto over the rest, whose output is reversed and bit-inverted
        /// before the fields are read; bytes 0 to 7 are read afterwards.
        /// </summary>
        private void GetSoftwareData(string cdCode)
        {
            List<byte> lb = new List<byte>();
            //ogni 2 byte di cdCode sono un HEX e quindi in unico valore, scelgo la codifica CD
            char[] chars = cdCode.ToUpper().Replace("-", "").ToArray();
            for (int i = 0; i < chars.Length; i++)
            {
                // Reads characters i and i+1 as one byte; the i++ below plus the loop increment
                // advance two characters per step.
                lb.Add(HexToByte(((byte)chars[i]), ((byte)chars[i + 1]), 81));
                i++;
            }
            //la prima cifra del formato HEX è il codice usato per la decodifica
            var byteKey = lb[0];
            lb.RemoveAt(0);
            lb = Functions.Taltavio_Decrypto(lb, byteKey);
            //inverto l'ordine per essere uguali al valore sorgente
            lb.Reverse();
            //not
            for (int i = 0; i < lb.Count; i++)
            {
                lb[i] = (byte)~lb[i];
            }
            //cerco il primo byte utile per identificare la versione
            var readedByte = lb[0];
            // The first byte picks the check. 0 passes. 101 to 103 must carry 1, 1, 3, 3 in bytes
            // 2 to 5, or the method returns with no field changed. Any other value records an
            // error but still assigns the fields below.
            switch (readedByte)
            {
                case 0:
                    break;
                case 101:
                case 102:
                case 103:
                    if (lb[2] != 01 || lb[4] != 3 || lb[3] != 01 || lb[5] != 03) return;
                    break;
                default:
                    _error = "Codice CD non valido";
                    break;
            }
            _versionId = (VersionId)lb[0];
            // Example: bytes 1 and 7 equal to 2 and 5 give a software id of 2 * 256 + 5 = 517.
            _softwareId = (lb[1] * 256) + lb[7];
            _softwareModule = lb[6];
        }

        /// <summary>
        /// Converts two character codes into one byte, high digit first. With base 81 the high
        /// digit accepts '0'-'9' or 'Q'-'V' for 10-15, and the low digit '0'-'9' or 'L'-'Q'; any
        /// other base uses '0'-'9' and 'A'-'F'. An invalid high digit gives 0, and an invalid low
        /// digit keeps only the high part. Example: 'Q','5' gives 10 * 16 + 5 = 165.
        /// </summary>
        private byte HexToByte(byte b1, byte b2, byte bBase)
        {
            byte retVal = 0;
            byte b;
            if (bBase == 81) //Q
            {
                if (b1 >= 81 && b1 <= 86)
                    b = (byte) (10 + b1 - 81);
                else if (b1 >= 48 && b1 <= 57)
                    b = (byte) (b1 - 48);
                else
                    return retVal;
                retVal = (byte)(b * 16);
                if (b2 >= 76 && b2 <= 81)
                    b = (byte)(10 + b2 - 76);
                else if (b2 >= 48 && b2 <= 57)
                    b = (byte)(b2 - 48);
                else
                    return retVal;
                retVal += b;
            }
            else //A
            {
                if (b1 >= 65 && b1 <= 70)
                    b = (byte)(10 + b1 - 65);
                else if (b1 >= 48 && b1 <= 57)
                    b = (byte)(b1 - 48);
                else
                    return retVal;
                retVal = (byte)(b * 16);
                if (b2 >= 65 && b2 <= 70)
                    b = (byte)(10 + b2 - 65);
                else if (b2 >= 48 && b2 <= 57)
                    b = (byte)(b2 - 48);
                else
                    return retVal;
                retVal += b;
            }
            return retVal;
        }

        /// <summary>
        /// Rebuilds the list from all network interfaces on each call, so each check sees the
        /// current adapters.
        /// </summary>
        private void LoadMacAddresses()
        {
            macAddresses.Clear();
            NetworkInterface[] nics = NetworkInterface.GetAllNetworkInterfaces();
            for (int i = 0; i < nics.Count(); i++)
            {
                macAddresses.Add(nics[i].GetPhysicalAddress().ToString());
            }
        }
        #endregion

        /// <summary>
        /// The MAC list is filled before CheckLicenseOnPC because both license formats are matched
        /// against it. Returns true whatever the outcome, which is left in Error.
        /// </summary>
        public override bool DoWork()
        {
            LoadMacAddresses();
            CheckLicenseOnPC();
            return true;
        }
    }

    #region OAuth
    /// <summary>
    /// Decrypted content of the _lic2 file; dt is not read here.
    /// </summary>
    class AcademyLic
    {
        public String dt { get; set; }
        public String devicemac { get; set; }
        public String licdata { get; set; }
    }
    /// <summary>
    /// JSON body of the token request; the property names are the serialized field names.
    /// </summary>
    class OAuthRequest
    {
        public int client_id { get; set; } = 0;
        public string client_secret { get; set; } = "";
        public string scope { get; set; } = "";
        public string username { get; set; } = "";
        public string password { get; set; } = "";
        public string grant_type { get; set; } = "";
    }

    /// <summary>
    /// Token reply deserialized from the token service.
    /// </summary>
    class OAuthResponse
    {
        public string token_type { get; set; } = "";
        public long expires_in { get; set; } = 0;
        public string access_token { get; set; } = "";
        public string refresh_token { get; set; } = "";
    }
    #endregion //OAuth

    #region License
    /// <summary>
    /// Request body for the license service; GetLicenseData assigns what each numbered field
    /// carries.
    /// </summary>
    class LicenseRequest
    {
        public string r01 { get; set; }
        public string r02 { get; set; }
        public string r03 { get; set; }
        public string r04 { get; set; }
        public string r05 { get; set; }
        public string r06 { get; set; }
        public string r07 { get; set; }
    }

    /// <summary>
    /// License payload found both in the _lic2 file and in the service reply; only product.serial
    /// is used for decoding here.
    /// </summary>
    class LicenseResponse
    {
        public LicenseUser user { get; set; }
        public LicenseProduct product { get; set; }
       }

/// <summary>
/// User record inside LicenseResponse; Lic reads none of its fields.
/// </summary>
class LicenseUser
    {
        public int id { get; set; } = 0;
        public string name { get; set; } = "";
        public string surname { get; set; } = "";
        public string email { get; set; } = "";
        public int enabled { get; set; } = 0;
        public int deleted { get; set; } = 0;
        public string businessname { get; set; } = "";
        public string vat { get; set; } = "";
        public string city { get; set; } = "";
        public string province { get; set; } = "";
        public string phone { get; set; } = "";
        public string note { get; set; } = "";
        public string pwd { get; set; } = "";
    }

    /// <summary>
    /// Product record; GetSoftwareData decodes its serial as a CD code.
    /// </summary>
    class LicenseProduct
    {
        public int id { get; set; } = 0;
        public string serial { get; set; } = "";
        public string model { get; set; } = "";
        public string note { get; set; } = "";
        public string signature { get; set; } = "";
        public string dealer { get; set; } = "";
        public string lic { get; set; } = "";
    }
    #endregion //License 
}
