// Stand-in for the SAP Business One DI API's SBObob: records each rate it is given
// (company, currency, date, rate) for Rates.csv, once the company's transaction, if any, is committed.
using System;
using System.Globalization;

namespace SAPbobsCOM
{
    public class SBObob
    {
        private readonly Company company;

        internal SBObob(Company company)
        {
            this.company = company;
        }

        public void SetCurrencyRate(string currency, DateTime date, double rate, bool option)
        {
            company.ConnectedData();
            company.RecordRate(string.Join(",", company.CompanyDB, currency, date.ToString("yyyy-MM-dd"), rate.ToString(CultureInfo.InvariantCulture)));
        }
    }
}
