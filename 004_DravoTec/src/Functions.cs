using System.Collections.Generic;
using System.Linq;
using System.Security.Cryptography;
using System.Text;

namespace DravoTec
{
    /// <summary>
    /// The ciphers, key-word splitting, buffer text and hash shared with the Visual Basic parts
    /// (mCrypto, mEnvironment.GetKeyWords, cComm2.GetBufferAsString, fUsr.GetHash): both sides read
    /// what the other writes, so the results must stay the same.
    /// </summary>
    public static class Functions
    {
        private const byte dbCryptoKey = 170;
        private const byte netCryptoKey = 195;

        private static byte SwapNibbles(byte b)
        {
            return (byte)((b % 16) * 16 + b / 16);
        }

        public static List<byte> Taltavio_Crypto(List<byte> bIn, byte key = 0)
        {
            if (key == 0) key = netCryptoKey;
            List<byte> bOut = new List<byte>();
            foreach (byte x in bIn)
            {
                byte b = (byte)(SwapNibbles(x) ^ key);
                bOut.Add(b);
                key = SwapNibbles(b);
            }
            return bOut;
        }

        public static List<byte> Taltavio_Decrypto(List<byte> bIn, byte key = 0)
        {
            if (key == 0) key = netCryptoKey;
            List<byte> bOut = new List<byte>();
            foreach (byte x in bIn)
            {
                bOut.Add(SwapNibbles((byte)(x ^ key)));
                key = SwapNibbles(x);
            }
            return bOut;
        }

        public static string DB_Crypto(string s)
        {
            if (string.IsNullOrEmpty(s)) return s;
            List<byte> bIn = s.Select(c => c < 256 ? (byte)c : (byte)'?').ToList();
            return string.Concat(Taltavio_Crypto(bIn, dbCryptoKey).Select(b => b.ToString("X2")));
        }

        /// <summary>
        /// Only even-length strings of uppercase hex are decoded; any other string comes back as it
        /// is.
        /// </summary>
        public static string DB_Decrypto(string s)
        {
            if (string.IsNullOrEmpty(s) || s.Length % 2 != 0) return s;
            List<byte> bIn = new List<byte>();
            for (int i = 0; i < s.Length; i += 2)
            {
                int hi = "0123456789ABCDEF".IndexOf(s[i]);
                int lo = "0123456789ABCDEF".IndexOf(s[i + 1]);
                bIn.Add((byte)(hi < 0 ? 0 : hi * 16 + (lo < 0 ? 0 : lo)));
            }
            return new string(Taltavio_Decrypto(bIn, dbCryptoKey).Select(b => (char)b).ToArray());
        }

        /// <summary>
        /// Splits s at separator ("|" when empty) after dropping one leading and one trailing
        /// separator; the items before the last are trimmed.
        /// </summary>
        public static List<string> GetKeyWords(string s, string separator = "")
        {
            if (separator.Length == 0) separator = "|";
            if (s.StartsWith(separator)) s = s.Substring(separator.Length);
            if (s.EndsWith(separator)) s = s.Substring(0, s.Length - separator.Length);
            List<string> list = new List<string>();
            int n;
            while ((n = s.IndexOf(separator, System.StringComparison.OrdinalIgnoreCase)) >= 0)
            {
                list.Add(s.Substring(0, n).Trim(' '));
                s = s.Substring(n + separator.Length).Trim(' ');
            }
            list.Add(s);
            return list;
        }

        /// <summary>
        /// Each byte as three decimal digits, joined by separator (a space when empty).
        /// </summary>
        public static string GetBufferAsString(IEnumerable<byte> b, string separator = "")
        {
            if (separator.Length == 0) separator = " ";
            return string.Join(separator, b.Select(x => x.ToString("000")));
        }

        /// <summary>
        /// MD5 of the UTF-8 text of s followed by salt, as hex digits, uppercase unless lowerCase.
        /// </summary>
        public static string GetHash(string s, string salt, bool lowerCase)
        {
            using (MD5 md5 = MD5.Create())
            {
                string hash = string.Concat(md5.ComputeHash(Encoding.UTF8.GetBytes(s + salt)).Select(b => b.ToString("X2")));
                return lowerCase ? hash.ToLowerInvariant() : hash;
            }
        }
    }
}
