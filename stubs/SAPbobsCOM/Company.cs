// Stand-in for the SAP Business One DI API's Company: its servers and companies come from
// Companies.xml beside this assembly; the rates it is given are written to Rates.csv beside it.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Xml.Linq;

namespace SAPbobsCOM
{
    public class Company
    {
        internal static readonly string Folder = Path.GetDirectoryName(typeof(Company).Assembly.Location);
        private readonly List<string> pendingRates = new List<string>();
        private string lastError = string.Empty;
        private XElement data;

        public string Server { get; set; }
        public bool UseTrusted { get; set; }
        public string DbUserName { get; set; }
        public string DbPassword { get; set; }
        public BoDataServerTypes DbServerType { get; set; }
        public string CompanyDB { get; set; }
        public string UserName { get; set; }
        public string Password { get; set; }
        public string CompanyName { get; private set; }
        public bool InTransaction { get; private set; }

        private XElement FindServer()
        {
            return XElement.Load(Path.Combine(Folder, "Companies.xml")).Elements("Server")
                .FirstOrDefault(s => string.Equals((string)s.Attribute("Name"), Server, StringComparison.OrdinalIgnoreCase));
        }

        public Recordset GetCompanyList()
        {
            XElement server = FindServer();
            if (server == null)
                throw new Exception("Server " + Server + " was not found");
            if (!UseTrusted && (DbUserName != (string)server.Attribute("DbUserName") || DbPassword != (string)server.Attribute("DbPassword")))
                throw new Exception("Login failed for database user " + DbUserName);
            return new Recordset(this, server.Elements("Company").Select(c => new object[] { (string)c.Attribute("CompanyDB"), (string)c.Attribute("CompanyName"), (string)c.Attribute("Version") }));
        }

        /// <summary>
        /// Every failure here returns -1 with its reason in GetLastErrorDescription, whereas the DI
        /// API returns distinct nonzero error codes.
        /// </summary>
        public int Connect()
        {
            XElement server = FindServer();
            XElement company = server?.Elements("Company").FirstOrDefault(c => string.Equals((string)c.Attribute("CompanyDB"), CompanyDB, StringComparison.OrdinalIgnoreCase));
            if (server == null)
                lastError = "Server " + Server + " was not found";
            else if (company == null)
                lastError = "Company " + CompanyDB + " was not found on " + Server;
            else if (UserName != (string)company.Attribute("UserName") || Password != (string)company.Attribute("Password"))
                lastError = "Wrong user name or password";
            else
            {
                data = company;
                CompanyName = (string)company.Attribute("CompanyName");
                lastError = string.Empty;
                return 0;
            }
            return -1;
        }

        public void Disconnect()
        {
            data = null;
            InTransaction = false;
            pendingRates.Clear();
        }

        public string GetLastErrorDescription()
        {
            return lastError;
        }

        internal XElement ConnectedData()
        {
            if (data == null)
                throw new InvalidOperationException("Not connected to a company");
            return data;
        }

        public object GetBusinessObject(BoObjectTypes type)
        {
            ConnectedData();
            switch (type)
            {
                case BoObjectTypes.BoRecordset:
                    return new Recordset(this, Enumerable.Empty<object[]>());
                case BoObjectTypes.BoBridge:
                    return new SBObob(this);
                default:
                    // Only recordsets and the SBObob bridge are served, and any other type throws,
                    // whereas the DI API returns many business objects.
                    throw new NotSupportedException(type.ToString());
            }
        }

        public CompanyService GetCompanyService()
        {
            return new CompanyService((BoYesNoEnum)Enum.Parse(typeof(BoYesNoEnum), (string)ConnectedData().Attribute("DirectIndirectRate")));
        }

        public void StartTransaction()
        {
            ConnectedData();
            InTransaction = true;
        }

        public void EndTransaction(BoWfTransOpt option)
        {
            if (option == BoWfTransOpt.wf_Commit)
                File.AppendAllLines(Path.Combine(Folder, "Rates.csv"), pendingRates);
            pendingRates.Clear();
            InTransaction = false;
        }

        internal void RecordRate(string line)
        {
            pendingRates.Add(line);
            if (!InTransaction)
                EndTransaction(BoWfTransOpt.wf_Commit);
        }
    }

    public class CompanyService
    {
        private readonly AdminInfo adminInfo;

        internal CompanyService(BoYesNoEnum directIndirectRate)
        {
            adminInfo = new AdminInfo { DirectIndirectRate = directIndirectRate };
        }

        public AdminInfo GetAdminInfo()
        {
            return adminInfo;
        }
    }

    public class AdminInfo
    {
        public BoYesNoEnum DirectIndirectRate { get; internal set; }
    }
}
