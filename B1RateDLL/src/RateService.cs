/*
 * Reads company connection rows from Connections.csv in the application folder, checks the key in
 * lic.txt to cap how many companies may run, and for each company logs on through SAPbobsCOM,
 * reads its currency ISO codes and writes exchange rates for the run date. Rates come from two XML
 * documents: one fetched by date from the BOI_Url setting and one loaded from the ECB_Url setting.
 * Both are fetched for the first company that reaches the rate step and are then reused for the
 * rest of the run. UpdateRates picks a direct or cross-rate formula depending on which document
 * lists the local and target currencies, and SetCurrencyRate stores the result, inverted for
 * indirect-rate companies. Progress and errors build up in a static text log exposed through
 * UIlog, and also go to Logger.
 */
using RateBL;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections;
using System.Collections.Generic;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;
using System.Xml.Linq;

namespace B1_RateDLL
{    
    /// <summary>
    /// Every member except Main is static, so the run log, the license list and the cached currency
    /// lists are shared by all callers in the process.
    /// </summary>
    public class RateService
    {
        [DllImport("shell32.dll", EntryPoint = "ShellExecuteA", SetLastError = true, CharSet = CharSet.Ansi, ExactSpelling = true)]
        private static extern long ShellExecute(long hwnd, [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpOperation, [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpFile, [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpParameters, [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpDirectory, long nShowCmd);
        /// <summary>
        /// Holds the license records from the most recent ValidLicenses call.
        /// </summary>
        private static ArrayList lds;
        /// <summary>
        /// Text log of the current ExecuteMultiBanks run; it is reset at the start of each run and
        /// appended to by every step after that.
        /// </summary>
        private static string CurrentRunLog;
        /// <summary>
        /// Cached currency codes from the first ECB document passed to EcbCurrencies; null until
        /// then.
        /// </summary>
        private static string[] _EcbCurrencies;
        /// <summary>
        /// Cached currency codes from the first BOI document passed to boiCurrencies; null until
        /// then.
        /// </summary>
        private static string[] _boiCurrencies;
        /// <summary>
        /// XML namespace of the ECB Cube elements, read from the ecbNS app setting; every ECB
        /// lookup in this class depends on it.
        /// </summary>
        private static XNamespace ecb = System.Configuration.ConfigurationManager.AppSettings["ecbNS"];
        /// <summary>
        /// Grows across calls through SuppurtedCurencies and is never cleared, so it holds the
        /// union of every code added so far.
        /// </summary>
        public static ArrayList _SuppurtedCurencies = new ArrayList();

        /// <summary>
        /// Lets a caller read the run log after ExecuteMultiBanks returns, or replace it.
        /// </summary>
        public static string UIlog
        {
            get
            {
                return CurrentRunLog;
            }

            set
            {
                CurrentRunLog = value;
            }
        }
        /// <summary>
        /// Returns the currency attribute of each Cube element that has one.
        /// </summary>
        public static string[] EcbCurrencies(XDocument Bankdoc)
        {
            // The document argument is used only on the first call; later calls return the cached
            // array even if a different document is passed.
            if (_EcbCurrencies == null)
            {
                _EcbCurrencies = (from CurData in Bankdoc.Descendants(ecb + "Cube")
                                  where CurData.Attribute("currency") != null
                                  select CurData.Attribute("currency").Value).ToArray();
            }
            return _EcbCurrencies;
        }
        /// <summary>
        /// Returns the CURRENCYCODE child of every CURRENCY element.
        /// </summary>
        public static string[] boiCurrencies(XDocument Bankdoc)
        {
            if (_boiCurrencies == null)
            {
                // Like the ECB list, this is filled once and then reused for all later documents.
                _boiCurrencies = (from CurData in Bankdoc.Descendants(XName.Get("CURRENCY"))
                                  select CurData.Element("CURRENCYCODE").Value).ToArray();
            }
            return _boiCurrencies;
        }
        /// <summary>
        /// Merges the BOI codes and then the ECB codes into one list without duplicates.
        /// </summary>
        public static ArrayList SuppurtedCurencies
        {
            get
            {
                // Both caches must already be filled by boiCurrencies and EcbCurrencies before
                // this getter runs, because iterating a null array throws.
                foreach (var curr in _boiCurrencies) { if (!_SuppurtedCurencies.Contains(curr)) _SuppurtedCurencies.Add(curr); };
                foreach (var curr in _EcbCurrencies) { if (!_SuppurtedCurencies.Contains(curr)) _SuppurtedCurencies.Add(curr); };
                return _SuppurtedCurencies;
            }
        }
        //Counts the Current total valid licensed companies
        private static int ValidLicenses(string server,ref string Err)
        {
            // Returns how many companies the license allows, summed over all license records; Err
            // receives the last rejection message, and an undefined license type appends to it
            // instead of replacing it.
            int UpToCount;
            // A missing or empty lic.txt yields zero allowed companies.
            string LicKey = GetLicenseKey();
            if (string.IsNullOrEmpty(LicKey))
            {
                Err = "Please enter a valid license key";
                UpToCount = 0;
            }
            else
            {
                // Passes the key and server to CheckLicense and keeps the records it returns; a
                // null result counts as an invalid key.
                lds = CheckLicense.GetInstance().readXL(LicKey,server,true);
                if (lds==null)
                {
                    Err = "Please enter a valid licenses key";
                    UpToCount = 0;
                }
                else
                {
                    // Each record either adds to the total or only sets Err, so one bad record
                    // does not cancel the others. For example, one Paid and one Trial record give
                    // 1 + 3 = 4 companies.
                    UpToCount = 0;
                    foreach (LicenseData ld in lds)
                    {
                        // The checks run in order: null record, status other than "A", expiry date
                        // before now, then a server mismatch. A server mismatch counts only when
                        // both the server argument and the record's server are non-empty.
                        if (ld==null)
                            Err = "Please enter a valid license key";
                        else if (Operators.CompareString(ld.Status, "A", false) != 0)
                            Err = "license key is not active" + ld.Key;
                        else if (DateTime.Compare(ld.ExpiryDate, DateAndTime.Now) < 0)
                            Err = "license Expired " + ld.Key;
                        else if (!string.IsNullOrEmpty(server) && !string.IsNullOrEmpty(ld.Server) && Operators.CompareString(ld.Server, server, false) != 0)
                        {
                            Err = "license is registerd to other server " + ld.Key;
                        }
                        else
                        {
                            // Paid adds 1, Trial adds 3 and Unlimited adds 9999 to the allowed
                            // company count.
                            if (ld.Type == LicType.None)
                                Err = Err + "Non Defined license mode " + ld.Key;
                            else if (ld.Type == LicType.Paid)
                                UpToCount += 1;
                            else if (ld.Type == LicType.Trial)
                                UpToCount += 3;
                            else if (ld.Type == LicType.Unlimited)
                                UpToCount += 9999;
                        }
                    }

                }
            }
            // The caller treats a non-empty Err as fatal only when this count is zero.
            return UpToCount;
        }
        /// <summary>
        /// Returns the full text of lic.txt in the application folder, or null when the file is
        /// missing or cannot be read; read errors are logged, not thrown.
        /// </summary>
        private static string GetLicenseKey()
        {
            string KeyRead = null;
            // The path is built from the application's directory, not the current directory.
            string filename = new Microsoft.VisualBasic.ApplicationServices.ApplicationBase().Info.DirectoryPath + "\\lic.txt";
            if (System.IO.File.Exists(filename))
            {
                // The reader is closed in the finally block whether or not the read succeeds.
                var file = new System.IO.StreamReader(filename, System.Text.Encoding.UTF8, false);
                try
                {
                    KeyRead = file.ReadToEnd();
                }
                catch (Exception ex)
                {
                    Logger.Write(ex.Message);
                }
                finally
                {
                    if (file != null)
                        file.Close();
                }
            }
            return KeyRead;
        }
        /// <summary>
        /// Processes each company row in Connections.csv in turn. When withRollback is true, each
        /// company's updates run inside a transaction that is rolled back before it disconnects. An
        /// error in one row is logged and the loop moves on. Stopping conditions such as a bad
        /// header, a license failure or exceeding the license count return straight away, and the
        /// finally block still closes the parser.
        /// </summary>
        public static void ExecuteMultiBanks(bool withRollback = false)
        {
            Microsoft.VisualBasic.FileIO.TextFieldParser parser = null;
            try
            {
                // Makes relative paths resolve against the folder of the running assembly.
                Directory.SetCurrentDirectory(System.IO.Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location));
                CurrentRunLog = string.Empty;
                CurrentRunLog = "Started running test mode \r\n";
                string cmdE = string.Empty;
                // Rates are written for today unless the first command-line argument supplies
                // another date.
                DateTime runDt = DateTime.Today;
                try
                {
                    // Index 0 of the argument array is the program itself, so a count above one
                    // means a date was passed.
                    if (Environment.GetCommandLineArgs().Count() > 1)
                    {
                        cmdE = Environment.GetCommandLineArgs()[1];
                        try
                        {
                            // The argument must match yyyyMMdd exactly; anything else prints a
                            // console message and ends the run before any company is touched.
                            runDt = DateTime.ParseExact(cmdE, "yyyyMMdd", null);
                        }
                        catch (Exception ex)
                        {
                            Console.WriteLine("Date fromat should be YYYYMMDD");
                            return;
                        }
                    }
                }
                catch (Exception ex)
                {
                    Logger.Write(ex.Message);
                    return;
                }
                // Without this file there are no companies to process, so the run ends after
                // logging.
                string CnsFilename = new Microsoft.VisualBasic.ApplicationServices.ApplicationBase().Info.DirectoryPath + "\\Connections.csv";
                if (!File.Exists(CnsFilename))
                {
                    Logger.Write("Cant locate " + CnsFilename);
                    return;
                }
                // Fields are comma-delimited and decoded with code page 1255.
                parser = new Microsoft.VisualBasic.FileIO.TextFieldParser(CnsFilename, System.Text.Encoding.GetEncoding(1255));
                parser.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited;
                parser.SetDelimiters(new string[] { "," });
                // Only compared with 1, to tell the header row from data rows.
                int CurLine = 1;
                var Names = new ArrayList();
                int Count = 0;
                Hashtable BankFilesHash = new Hashtable();
                // Licensing is checked once, for the first Server value met, and that result caps
                // the whole run.
                bool Licensed = false;
                // Stays 0 until a Server column is seen, so a file without Server values stops at
                // the first company through the count check below.
                int UpToCount = 0;
                while (!parser.EndOfData)
                {
                    string[] CurValue = parser.ReadFields();
                    if (CurValue.Count() == 0)
                        continue;
                    // The header row supplies the column names, which are later used as Company
                    // property names.
                    if (CurLine == 1)
                    {
                        // The first header column must be CompanyDB, compared case-insensitively;
                        // otherwise the file is rejected.
                        if (CurValue[0].ToUpper() != "CompanyDB".ToUpper())
                        {
                            Logger.Write("Invalid connection File");
                            return;
                        }
                        foreach (var col in CurValue)
                            Names.Add(col);
                    }
                    else
                    {
                        // Counts every data row, including rows whose setup throws, toward the
                        // licensed company limit.
                        Count += 1;
                        // Each row gets a fresh Company object, which is disconnected and released
                        // after its rates are written.
                        SAPbobsCOM.Company Cmp = new SAPbobsCOM.Company();
                        try
                        {
                            // Fields are matched to header names by position, so a row with fewer
                            // fields than the header throws here, and that row is logged and
                            // skipped.
                            int colCount = 0;
                            foreach (string col in Names)
                            {
                                string value = CurValue[colCount].Normalize();
                                // An empty field leaves that Company property at its default.
                                if (string.IsNullOrEmpty(value))
                                {
                                    colCount += 1;
                                    continue;
                                }
                                var colUpper = col.ToUpper();
                                // Password columns hold encrypted text and are decrypted with
                                // Simple3Des before being assigned.
                                if (colUpper == "Password".ToUpper() | colUpper == "DbPassword".ToUpper())
                                {
                                    value = Simple3Des.Decrypt(CurValue[colCount], "<encryption-key>");
                                }
                                else if (colUpper == "UseTrusted".ToUpper())
                                {
                                    // Any value other than "true", in any letter case, means
                                    // false. When trusted logon is on, the database user and
                                    // password are cleared. A DbUserName or DbPassword column
                                    // placed after UseTrusted would set them again, so column
                                    // order matters.
                                    var isTrusted = value.ToUpper() == "true".ToUpper();
                                    Cmp.UseTrusted = isTrusted;
                                    if (isTrusted)
                                    {
                                        Cmp.DbUserName = string.Empty;
                                        Cmp.DbPassword = string.Empty;
                                    }
                                    colCount += 1;
                                    continue;

                                }
                                else if (colUpper == "DbServerType".ToUpper())
                                {
                                    // The column holds the numeric value of the BoDataServerTypes
                                    // enum, which is converted before assignment because the
                                    // property expects the enum type.
                                    var dsType = (SAPbobsCOM.BoDataServerTypes)Conversions.ToInteger(value);
                                    Versioned.CallByName(Cmp, col, CallType.Let, new object[] { dsType });
                                    colCount += 1;
                                    continue;
                                }
                                else if (colUpper == "Server".ToUpper())
                                {
                                    // The Server value is also assigned to the Company below,
                                    // after the license check.
                                    string Err = "";
                                    if (!Licensed)
                                    {
                                        // If Err is set but some licenses are valid, the error is
                                        // logged and the run goes on with the reduced count.
                                        UpToCount = ValidLicenses(value, ref Err);
                                        if (!string.IsNullOrEmpty(Err))
                                        {
                                            Logger.Write(Err);
                                            CurrentRunLog += (Err + "\r\n");
                                            if (UpToCount == 0)
                                                return;
                                        }
                                        Licensed = true;
                                    }
                                }

                                // Sets the Company property whose name matches the header column,
                                // late-bound, so an unknown column name throws and the row is
                                // skipped.
                                Versioned.CallByName(Cmp, col, CallType.Let, new object[] { value });
                                colCount += 1;
                            }

                        }
                        catch (Exception ex)
                        {
                            // The continue skips the rest of this row, including the CurLine
                            // increment; that is harmless because CurLine is only tested against
                            // 1.
                            CurrentRunLog += (ex.Message + ex.StackTrace) + "\r\n";
                            Logger.Write(ex.Message + ex.StackTrace);
                            continue;
                        }
                        // With one Paid license, UpToCount is 1: the first data row gives Count 1
                        // and runs, and the second gives Count 2 and ends the run.
                        if (Count > UpToCount)
                        {
                            CurrentRunLog += "your license enables you to run upto " +Conversions.ToString(UpToCount) +" companies\r\n";
                            return;
                        }
                        // Connect returns 0 on success; any other value is reported through
                        // GetLastErrorDescription below.
                        if (Cmp.Connect() == 0)
                        {
                            // Everything written for this company before the rollback at the end
                            // of the block is inside this transaction.
                            if (withRollback && !Cmp.InTransaction) { Cmp.StartTransaction();}
                            CurrentRunLog += "Connected To Company " + Cmp.CompanyDB + "\r\n";
                            // Maps keys of the form counter_ISOcode to the company's own currency
                            // code, such as "0_USD" to "USD" and "1_USD" to "US$". The counter
                            // keeps two company currencies that share an ISO code from colliding.
                            var CurCurrency = new Hashtable();
                            int curCounter = 0;
                            try
                            {
                                // The first query reads the ISO code of the company's main
                                // currency. HANA needs quoted identifiers and ifnull, while other
                                // servers use isnull.
                                SAPbobsCOM.Recordset RS = (SAPbobsCOM.Recordset)Cmp.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset);
                                string SQL;
                                if (Cmp.DbServerType == SAPbobsCOM.BoDataServerTypes.dst_HANADB)
                                {
                                    SQL = "Select ifnull(\"ISOCurrCod\",''),\"CurrCode\" from OCRN where \"CurrCode\"=(select \"MainCurncy\" from OADM)";
                                }
                                else
                                {
                                
                                    SQL = "Select isnull(ISOCurrCod,''),CurrCode from OCRN where CurrCode=(select MainCurncy from OADM)";
                                }
                                RS.DoQuery(SQL);
                                string LocalCurrency = Conversions.ToString(RS.Fields.Item(0).Value);
                                // Rate formulas are chosen by ISO code, so a local currency
                                // without one cannot be priced.
                                if (string.IsNullOrEmpty(LocalCurrency))
                                    throw new Exception("Please define ISO Code for LC");
                                // The bank documents are fetched only while the table is empty,
                                // using the first company's local currency and the run date, and
                                // are shared with every later company.
                                if (BankFilesHash.Count == 0)
                                {
                                    BankFilesHash.Add("BOI", GetBankFile(LocalCurrency, runDt, "BOI"));
                                    BankFilesHash.Add("ECB", GetBankFile(LocalCurrency, runDt, "ECB"));

                                }

                                // Read once per company and passed through to SetCurrencyRate,
                                // which inverts the rate when this is tNO.
                                var Direct = Cmp.GetCompanyService().GetAdminInfo().DirectIndirectRate;
                                if (Cmp.DbServerType == SAPbobsCOM.BoDataServerTypes.dst_HANADB)
                                {
                                    // The second query lists every currency except the main one.
                                    SQL = "Select ifnull(\"ISOCurrCod\",''),\"CurrCode\" from OCRN where \"CurrCode\"<>(select \"MainCurncy\" from OADM)";
                                }
                                else
                                {
                                
                                    SQL = "Select isnull(ISOCurrCod,''),CurrCode from OCRN where CurrCode<>(select MainCurncy from OADM)";
                                }
                                RS.DoQuery(SQL);
                                while (!RS.EoF)
                                {
                                    // Currencies without an ISO code are logged and left out of
                                    // the update.
                                    if (string.IsNullOrEmpty(Conversions.ToString(RS.Fields.Item(0).Value)))
                                        Logger.Write(Cmp.CompanyName + " Please define ISO Currency Code for " + RS.Fields.Item(1).Value);
                                    else
                                    {
                                        CurCurrency.Add(curCounter + "_" + RS.Fields.Item(0).Value, RS.Fields.Item(1).Value);
                                    }
                                    RS.MoveNext();
                                    // Increments for skipped rows too, so keys are unique but not
                                    // necessarily consecutive.
                                    curCounter += 1;
                                }
                                RS = null;
                                // Errors for individual currencies are handled inside UpdateRates;
                                // only company-level errors reach the catch below.
                                UpdateRates(Cmp, LocalCurrency, BankFilesHash, CurCurrency, runDt, Direct);
                            }
                            catch (Exception ex)
                            {
                                CurrentRunLog += (ex.Message + ex.StackTrace) + "\r\n";
                                Logger.Write(ex.Message + ex.StackTrace);
                            }
                            // Rolls back only when test mode opened or found a transaction that is
                            // still open.
                            if (withRollback && Cmp.InTransaction) Cmp.EndTransaction(SAPbobsCOM.BoWfTransOpt.wf_RollBack);
                            Cmp.Disconnect();
                            Cmp = null;
                            CurCurrency.Clear();
                            CurCurrency = null;
                        }
                        else
                        {
                            // A failed logon is logged and the loop moves on to the next row.
                            Logger.Write(Cmp.GetLastErrorDescription());
                            CurrentRunLog += "Failed To logon to Company " + Cmp.CompanyDB + " " + Cmp.GetLastErrorDescription() + "\r\n";
                        }

                    }

                    CurLine += 1;

                }
            }
            catch (Exception ex)
            {
                CurrentRunLog += "an error occured" + ex.Message + "\r\n" + ex.StackTrace + "\r\n";
                Logger.Write(ex.Message + "\r\n" + ex.StackTrace);
            }
            finally
            {
                if (parser != null)
                    parser.Close();
                parser = null;
                // This runs even when the run ended early, so the note is appended on every exit
                // in test mode.
                if (withRollback)
                    CurrentRunLog +=("all updates are rolled back since it is a test mode \r\n");
            }
        }
        /// <summary>
        /// Computes rates between every pair of distinct supported currencies without a company:
        /// UpdateRates is given a null Company, so results go only to Debug output. Both currency
        /// caches must already be filled, because SuppurtedCurencies reads them.
        /// </summary>
        private static void Test(Hashtable BankFilesHash)
        {
            if (BankFilesHash == null)
                return;
            foreach (string curr in SuppurtedCurencies)
            {
                var targetCurrencies = new Hashtable();
                foreach (string targetCurr in SuppurtedCurencies)
                    {
                        if (curr != targetCurr)
                        {
                            int curCounter = 0;
                            targetCurrencies.Add(curCounter + "_" + targetCurr, targetCurr);
                            curCounter += 1;
                         }
                    
                }

                // Each supported currency takes a turn as the local currency, with all the others
                // as targets.
                UpdateRates(null, curr, BankFilesHash, targetCurrencies, DateAndTime.Now, SAPbobsCOM.BoYesNoEnum.tYES);
            }
        }
        /// <summary>
        /// Instance entry point that runs a normal update without rollback.
        /// </summary>
        public void Main()
        {
            ExecuteMultiBanks();
        }
        /// <summary>
        /// Fetches the document for the given source name and never returns null. A missing
        /// document or any fetch error is rethrown as a new Exception carrying the original message
        /// and stack trace. An unknown source name also throws, because no branch sets the
        /// document. LocalCurrency only appears in the error text.
        /// </summary>
        private static XDocument GetBankFile(string LocalCurrency, DateTime Dt, string SourceFileFormat)
        {
            XDocument localBankDoc = null;
            try
            {
                switch (SourceFileFormat)
                {
                    case "BOI":
                        {
                            localBankDoc = GetBankIsraelFile(Dt);
                            break;
                        }

                    case "ECB":
                        {
                            localBankDoc = GetEcbFile(Dt);
                            break;
                        }
                }
                // A null result means no day in the search window had a usable USD rate.
                if(localBankDoc==null)
                    throw new Exception("Could not get BankFile for LC currency "+ LocalCurrency );
            }
            catch (Exception ex)
            {
                throw new Exception(ex.Message + ex.StackTrace);
            }
            return localBankDoc;
        }
        /// <summary>
        /// Returns the text of the first element, or null when the sequence is empty.
        /// </summary>
        private static string FirstValue(IEnumerable<XElement> source)
        {
            foreach (XElement item in source)
                return item.Value;
            return null;
        }
        /// <summary>
        /// For each target currency in SboCurr, works out how many units of the local currency buy
        /// one unit of the target and passes that to SetCurrencyRate. BOI rates are used as
        /// RATE/UNIT and ECB rates as units per one EUR. Any error is logged for that currency pair
        /// alone, and the loop continues with the next one.
        /// </summary>
        private static void UpdateRates(SAPbobsCOM.Company Cmp, string LocalCurrency, Hashtable BankFilesHash, Hashtable SboCurr, DateTime dt, SAPbobsCOM.BoYesNoEnum Direct)
        {
            // The BOI document and the ECB document are looked up under fixed keys, so the table
            // must hold both.
            XDocument localBankDoc = (XDocument)BankFilesHash["BOI"];
            XDocument targetBankDoc = (XDocument)BankFilesHash["ECB"];
            // These flags choose the formula: which documents list the local currency, and below,
            // which list the target.
            bool LocalIsIsrael = boiCurrencies(localBankDoc).Contains(LocalCurrency);
            bool LocalIsEcb = EcbCurrencies(targetBankDoc).Contains(LocalCurrency);

            foreach (string counterCurr in SboCurr.Keys)
            {
                string targetCurrency = null;
                try
                {
                    // Strips the counter prefix from the key to recover the ISO code, so "1_USD"
                    // gives "USD".
                    targetCurrency = counterCurr.Substring(counterCurr.IndexOf("_") + 1);
                    bool IsTargetInIsrael = boiCurrencies(localBankDoc).Contains(targetCurrency);
                    bool IsTargetInEcb = EcbCurrencies(targetBankDoc).Contains(targetCurrency);

                    double SourceRate = 0;
                    double LocalCurrencyRate = 0;
                    string SourceFileFormat = "";
                    string CurrSourceFile = "";
                    bool CrossRateSet = false;

                    // Direct case for an ILS company: the rate is RATE/UNIT. For example, RATE 2.5
                    // with UNIT 100 gives 0.025 ILS per unit of the target.
                    if (LocalCurrency == "ILS" & IsTargetInIsrael)
                    {
                        double tarCurr = Conversions.ToDouble(FirstValue(localBankDoc.Descendants(XName.Get("CURRENCY")).Where(CurData => (string)CurData.Element("CURRENCYCODE") == targetCurrency).Select(CurData => CurData.Element("RATE"))));
                        double tarUnit = Conversions.ToDouble(FirstValue(localBankDoc.Descendants(XName.Get("CURRENCY")).Where(CurData => (string)CurData.Element("CURRENCYCODE") == targetCurrency).Select(CurData => CurData.Element("UNIT"))));
                        SourceRate = tarCurr / tarUnit;
                    }
                    else if (LocalCurrency == "EUR" & IsTargetInEcb)
                    {
                        // Direct case for a EUR company: ECB lists units of the target per euro,
                        // so the inverse is euros per unit. For example, a rate of 1.10 gives
                        // 0.909.
                        SourceRate = 1.0 / Conversions.ToDouble(targetBankDoc.Descendants(ecb + "Cube").Where(CurData => (string)CurData.Attribute("currency") == targetCurrency).Select(CurData => CurData.Attribute("rate")).First().Value);
                    }
                    else
                    {
                        // Both currencies are in the ECB document. Only the local currency's value
                        // is stored here, and the target's rate is divided by it further down. For
                        // example, local 0.85 and target 1.10 per euro give (1/1.10)/(1/0.85) =
                        // 0.773 local per target. This test runs before the BOI tests, so a pair
                        // listed in both documents uses ECB.
                        if (LocalIsEcb && IsTargetInEcb)
                        {
                            LocalCurrencyRate = 1.0 / Conversions.ToDouble(targetBankDoc.Descendants(ecb + "Cube").Where(CurData => (string)CurData.Attribute("currency") == LocalCurrency).Select(CurData => CurData.Attribute("rate")).First().Value);
                            SourceFileFormat = "ECB";
                        }
                        else if (LocalIsEcb && !IsTargetInEcb && targetCurrency.ToUpperInvariant() == "EUR")
                        {
                            // The target is EUR, which the ECB document does not list as a
                            // currency, so the local currency's per-euro rate is already the
                            // answer.
                            SourceRate = Conversions.ToDouble(targetBankDoc.Descendants(ecb + "Cube").Where(CurData => (string)CurData.Attribute("currency") == LocalCurrency).Select(CurData => CurData.Attribute("rate")).First().Value);
                            CrossRateSet = true;
                        }
                        else if (LocalIsIsrael && !IsTargetInIsrael && targetCurrency.ToUpperInvariant() == "ILS")
                        {
                            // The target is ILS, which the BOI document does not list, so the
                            // answer is UNIT/RATE of the local currency. For example, RATE 3.5
                            // with UNIT 1 gives 0.2857 local per ILS.
                            double IlsInLocal = 1.0 / Conversions.ToDouble(FirstValue(localBankDoc.Descendants(XName.Get("CURRENCY")).Where(CurData => (string)CurData.Element("CURRENCYCODE") == LocalCurrency).Select(CurData => CurData.Element("RATE"))));
                            SourceRate = IlsInLocal * Conversions.ToDouble(FirstValue(localBankDoc.Descendants(XName.Get("CURRENCY")).Where(CurData => (string)CurData.Element("CURRENCYCODE") == LocalCurrency).Select(CurData => CurData.Element("UNIT"))));
                            CrossRateSet = true;
                        }
                        else if (LocalIsIsrael && IsTargetInIsrael)
                        {
                            // Both currencies are in the BOI document: this stores ILS per local
                            // unit, and the target's RATE/UNIT is divided by it further down. For
                            // example, local 3.5 and target 3.8 give 1.0857.
                            double localRate = Conversions.ToDouble(FirstValue(localBankDoc.Descendants(XName.Get("CURRENCY")).Where(CurData => (string)CurData.Element("CURRENCYCODE") == LocalCurrency).Select(CurData => CurData.Element("RATE"))));
                            double localUnit = Conversions.ToDouble(FirstValue(localBankDoc.Descendants(XName.Get("CURRENCY")).Where(CurData => (string)CurData.Element("CURRENCYCODE") == LocalCurrency).Select(CurData => CurData.Element("UNIT"))));
                            LocalCurrencyRate = localRate / localUnit;
                            SourceFileFormat = "BOI";
                        }
                        else if (LocalIsIsrael && !IsTargetInIsrael && IsTargetInEcb && targetCurrency.ToUpperInvariant() != "ILS")
                        {
                            // Crosses the two documents through EUR: local per ILS, times the BOI
                            // rate for EUR, gives local per euro; dividing by the ECB
                            // target-per-euro rate gives local per target. For example, 0.2857 ×
                            // 3.8 = 1.0857, and divided by 10 that is 0.10857.
                            double localRate = Conversions.ToDouble(FirstValue(localBankDoc.Descendants(XName.Get("CURRENCY")).Where(CurData => (string)CurData.Element("CURRENCYCODE") == LocalCurrency).Select(CurData => CurData.Element("RATE"))));
                            double ILSInLocal = 1.0 / (localRate / Conversions.ToDouble(FirstValue(localBankDoc.Descendants(XName.Get("CURRENCY")).Where(CurData => (string)CurData.Element("CURRENCYCODE") == LocalCurrency).Select(CurData => CurData.Element("UNIT")))));
                            double BankEUR = Conversions.ToDouble(FirstValue(localBankDoc.Descendants(XName.Get("CURRENCY")).Where(CurData => (string)CurData.Element("CURRENCYCODE") == "EUR").Select(CurData => CurData.Element("RATE"))));
                            double EURcurrwRL = ILSInLocal * BankEUR;
                            double CurrwEUR = Conversions.ToDouble(targetBankDoc.Descendants(ecb + "Cube").Where(CurData => (string)CurData.Attribute("currency") == targetCurrency).Select(CurData => CurData.Attribute("rate")).First().Value);
                            SourceRate = EURcurrwRL / CurrwEUR;
                            CrossRateSet = true;
                        }
                        else if (LocalIsEcb && !IsTargetInEcb && IsTargetInIsrael && targetCurrency.ToUpperInvariant() != "EUR")
                        {
                            // Crosses back through ILS: the local per-euro rate divided by (ILS
                            // per euro × target per ILS) gives local per target. For example, 0.85
                            // / (4.0 × 2) = 0.10625.
                            double reverse2EurRate = Conversions.ToDouble(targetBankDoc.Descendants(ecb + "Cube").Where(CurData => (string)CurData.Attribute("currency") == LocalCurrency).Select(CurData => CurData.Attribute("rate")).First().Value);
                            double israelto2Eur = Conversions.ToDouble(targetBankDoc.Descendants(ecb + "Cube").Where(CurData => (string)CurData.Attribute("currency") == "ILS").Select(CurData => CurData.Attribute("rate")).First().Value);
                            double IsInLocalCurRate = Conversions.ToDouble(FirstValue(localBankDoc.Descendants(XName.Get("CURRENCY")).Where(CurData => (string)CurData.Element("CURRENCYCODE") == targetCurrency).Select(CurData => CurData.Element("RATE"))));
                            double IlsInTarget = 1.0 / (IsInLocalCurRate / Conversions.ToDouble(FirstValue(localBankDoc.Descendants(XName.Get("CURRENCY")).Where(CurData => (string)CurData.Element("CURRENCYCODE") == targetCurrency).Select(CurData => CurData.Element("UNIT")))));
                            SourceRate = 1 / (israelto2Eur * IlsInTarget / reverse2EurRate);
                            CrossRateSet = true;
                        }

                        // The remaining cases divide the target's rate by the local rate set in
                        // one of the two branches that do not mark the rate as crossed; when
                        // neither ran, LocalCurrencyRate is 0 and the pair is reported as
                        // unsupported.
                        if (!CrossRateSet)
                        {
                            if (LocalCurrencyRate == 0)
                                throw new Exception("Could not deduct LC rate in refernce to " + LocalCurrency);
                            // A target that has the same ISO code as the local currency takes the
                            // inverse of the local rate.
                            if (targetCurrency == LocalCurrency)
                                SourceRate = 1 / LocalCurrencyRate;
                            else
                            {
                                // Reads the target's rate from the same document that supplied the
                                // local rate, using the same ECB-first order as the tests above.
                                if (LocalIsEcb & IsTargetInEcb)
                                {
                                    SourceRate = 1.0 / Conversions.ToDouble(targetBankDoc.Descendants(ecb + "Cube").Where(CurData => (string)CurData.Attribute("currency") == targetCurrency).Select(CurData => CurData.Attribute("rate")).First().Value);
                                    CurrSourceFile = "ECB";
                                }
                                else if (LocalIsIsrael & IsTargetInIsrael)
                                {
                                    double targetRate = Conversions.ToDouble(FirstValue(localBankDoc.Descendants(XName.Get("CURRENCY")).Where(CurData => (string)CurData.Element("CURRENCYCODE") == targetCurrency).Select(CurData => CurData.Element("RATE"))));
                                    SourceRate = targetRate / Conversions.ToDouble(FirstValue(localBankDoc.Descendants(XName.Get("CURRENCY")).Where(CurData => (string)CurData.Element("CURRENCYCODE") == targetCurrency).Select(CurData => CurData.Element("UNIT"))));
                                    CurrSourceFile = "BOI";
                                }
                                // Ensures the numerator and the denominator come from the same
                                // document.
                                if (SourceFileFormat != CurrSourceFile)
                                {
                                    throw new Exception("LC rate source is diffrent from currency rate source ");
                                }

                                // A zero target rate is skipped here rather than divided.
                                if (SourceRate == 0)
                                {
                                    continue;
                                }
                                SourceRate = SourceRate / LocalCurrencyRate;
                            }
                        }
                    }

                    // Pairs that produced no rate are skipped without writing anything.
                    if (SourceRate == 0)
                    {

                        continue;
                    }

                    Debug.WriteLine(SboCurr[counterCurr] + " to " + LocalCurrency.ToUpperInvariant() + " " + SourceRate);
                    // A null Company, as passed by Test, only traces the rate and writes nothing.
                    if (Cmp != null)
                        SetCurrencyRate(Cmp, Conversions.ToString(SboCurr[counterCurr]), dt, SourceRate, Direct);
                }
                catch (Exception ex)
                {
                    Logger.Write(LocalCurrency + "-" + targetCurrency + " " + ex.Message + "\r\n" + ex.StackTrace);
                    CurrentRunLog += LocalCurrency + "-" + targetCurrency + " " + ex.Message + "\r\n";
                }
            }
        }
        /// <summary>
        /// Writes one rate for one currency through the SBObob bridge object, passing true as the
        /// last argument. Errors are logged and the run log records the failure, but they are not
        /// rethrown.
        /// </summary>
        private static bool SetCurrencyRate(SAPbobsCOM.Company Cmp, string CurCode, DateTime RefDate, double Rate, SAPbobsCOM.BoYesNoEnum direct)
        {
            try
            {
                if (Microsoft.VisualBasic.Information.IsNumeric(Rate))
                {
                    // A company set for indirect rates stores the inverse, so 0.25 becomes 4.
                    if (direct == SAPbobsCOM.BoYesNoEnum.tNO)
                        Rate = 1.0 / Rate;
                    Console.WriteLine(Cmp.CompanyName + " Updating " + CurCode + " With Rate " + Conversions.ToString(Rate));
                    // The run log records "ok" before the write itself is attempted.
                    SAPbobsCOM.SBObob DiSBObbject = (SAPbobsCOM.SBObob)Cmp.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoBridge);
                    CurrentRunLog += Cmp.CompanyName + " Updating " + CurCode + " With Rate " + Conversions.ToString(Rate) + " ok \r\n";
                    DiSBObbject.SetCurrencyRate(CurCode, RefDate, Rate, true);
                    DiSBObbject = null;
                }

                return false;
            }
            catch (Exception ex)
            {
                CurrentRunLog += Cmp.CompanyName + " Failed to Update " + CurCode + " With Rate " + Conversions.ToString(Rate) + " " + ex.Message + "\r\n";
                Logger.Write("Failed to Update " + CurCode + " With Rate " + Conversions.ToString(Rate) + " " + ex.Message);
            }

            return default;
        }
        /// <summary>
        /// Requests the BOI document for the reference date, or for today when no date is given. It
        /// walks back up to six more days and keeps the first document whose USD rate is non-zero.
        /// It returns null when no day has one.
        /// </summary>
        private static XDocument GetBankIsraelFile(DateTime RefDate = default)
        {
            XDocument XDoc = null;
            string reqFileName = null;
            // Up to three attempts, but only an exception leads to another attempt; a search that
            // finishes without a match still ends the loop.
            for (int i = 1; i <= 3; i++)
            {
                try
                {
                    DateTime RhDate;
                    if (RefDate == DateTime.MinValue)
                        RhDate = DateTime.Today;
                    else
                    {
                        RhDate = RefDate;
                    }

                    DateTime gDate = RhDate;
                    // DateToStr moves weekend dates back to Friday. From a Monday, k = 0 to 3
                    // request Monday, Friday, Friday and Friday.
                    for (int k = 0; k <= 6; k++)
                    {
                        gDate = RhDate.AddDays(k * -1);
                        // The date goes in the rdate query parameter as yyyyMMdd.
                        reqFileName = ConfigurationManager.AppSettings["BOI_Url"] + "?rdate=" + DateToStr(ref gDate);
                        Logger.Write(reqFileName);
                        var xDoc = XDocument.Load(reqFileName);
                        double usdrate = Conversions.ToDouble(FirstValue(xDoc.Descendants(XName.Get("CURRENCY")).Where(CurData => (string)CurData.Element("CURRENCYCODE") == "USD").Select(CurData => CurData.Element("RATE"))));
                        if (usdrate != 0)
                        {
                            XDoc = xDoc;
                            break;
                        }
                    }
                    break;

                }

                catch (Exception ex)
                {
                    // After the third failed attempt, the last requested URL is added to the
                    // error.
                    if (i == 3)
                        throw new Exception(reqFileName + " " + ex.Message);
                    continue;
                }
            }

            return XDoc;
        }
        /// <summary>
        /// Loads the single document at ECB_Url and accepts it if any of the reference day and the
        /// six days before it has a non-zero USD rate, or returns null. The date only decides
        /// whether the document is accepted; the whole document is returned.
        /// </summary>
        private static XDocument GetEcbFile(DateTime RefDate = default)
        {
            XDocument XDoc = null;
            string reqFileName;
            DateTime RhDate;
            if (RefDate == DateTime.MinValue)
                RhDate = DateTime.Today;
            else
            {
                RhDate = RefDate;
            }

            DateTime gDate = RhDate;
            reqFileName = ConfigurationManager.AppSettings["ECB_Url"];
            var xDoc = XDocument.Load(reqFileName);
            // Dates are compared with the time attribute on the Cube that contains the currency
            // entries, in yyyy-MM-dd form.
            for (int k = 0; k <= 6; k++)
            {
                gDate = RhDate.AddDays(k * -1);
                // FirstOrDefault gives null when the day has no USD entry, which the code treats
                // as no rate.
                double usdrate = Conversions.ToDouble(xDoc.Descendants(ecb + "Cube").Where(CurData => (string)CurData.Attribute("currency") == "USD" && (string)CurData.Parent.Attribute("time") == gDate.ToString("yyyy-MM-dd")).Select(CurData => (string)CurData.Attribute("rate")).FirstOrDefault());
                if (usdrate != 0)
                {
                    XDoc = xDoc;
                    break;
                }
            }
            return XDoc;
        }
        /// <summary>
        /// Formats the date as yyyyMMdd after moving Saturday back one day and Sunday back two, so
        /// both become the Friday before. The shifted date is written back through the ref
        /// parameter.
        /// </summary>
        public static string DateToStr(ref DateTime dDate)
        {
            if (dDate.DayOfWeek == DayOfWeek.Saturday)
                dDate = dDate.AddDays(-1.0);
            else if (dDate.DayOfWeek == DayOfWeek.Sunday)
                dDate = dDate.AddDays(-2.0);
            return dDate.ToString("yyyyMMdd");
        }
    }
}
