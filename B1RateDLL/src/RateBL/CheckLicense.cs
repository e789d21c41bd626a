using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using System.Configuration;
using System.Globalization;
using System.Linq;
using System.Net;

namespace RateBL
{
    // Asks the licence server (appSettings License_Url) about the given keys.
    public class CheckLicense
    {
        private static readonly CheckLicense instance = new CheckLicense();

        public static CheckLicense GetInstance()
        {
            return instance;
        }

        // One LicenseData per non-empty key line (Nothing for a key the server does not know);
        // Nothing when the server cannot be reached or refuses.
        // The server answers one line a key it knows: key, status, expiry date (yyyy-MM-dd), server, type, tab-separated.
        public ArrayList readXL(string keys, string server, bool activate)
        {
            string[] keyLines = keys.Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries).Select(k => k.Trim()).Where(k => k.Length > 0).ToArray();
            string answer;
            try
            {
                using (var client = new WebClient())
                {
                    var form = new NameValueCollection { { "keys", string.Join("\n", keyLines) }, { "server", server }, { "activate", activate.ToString() } };
                    answer = System.Text.Encoding.UTF8.GetString(client.UploadValues(ConfigurationManager.AppSettings["License_Url"], form));
                }
            }
            catch (WebException ex)
            {
                Logger.Write("License server: " + ex.Message);
                return null;
            }
            var known = new Dictionary<string, LicenseData>();
            foreach (string line in answer.Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries))
            {
                string[] fields = line.Split('\t');
                known[fields[0]] = new LicenseData
                {
                    Key = fields[0],
                    Status = fields[1],
                    ExpiryDate = DateTime.ParseExact(fields[2], "yyyy-MM-dd", CultureInfo.InvariantCulture),
                    Server = fields[3],
                    Type = (LicType)Enum.Parse(typeof(LicType), fields[4])
                };
            }
            var result = new ArrayList();
            foreach (string key in keyLines)
                result.Add(known.TryGetValue(key, out LicenseData data) ? data : null);
            return result;
        }
    }
}
