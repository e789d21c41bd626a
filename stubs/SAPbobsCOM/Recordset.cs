// Stand-in for the SAP Business One DI API's Recordset: rows of a company list, or the answer to the
// two currency statements the rate service sends (SQL Server or HANA spelling), read from Companies.xml.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Linq;

namespace SAPbobsCOM
{
    public class Recordset
    {
        private const string LocalCurrencySql = "select isnull(isocurrcod,''),currcode from ocrn where currcode=(select maincurncy from oadm)";
        private const string OtherCurrenciesSql = "select isnull(isocurrcod,''),currcode from ocrn where currcode<>(select maincurncy from oadm)";
        private readonly Company company;
        private List<object[]> rows;
        private int position;

        internal Recordset(Company company, IEnumerable<object[]> rows)
        {
            this.company = company;
            this.rows = rows.ToList();
            Fields = new Fields(this);
        }

        public Fields Fields { get; }

        public bool EoF => position >= rows.Count;

        public int RecordCount => rows.Count;

        internal object[] Current => EoF ? null : rows[position];

        public void MoveNext()
        {
            position++;
        }

        /// <summary>
        /// Only the two currency statements above are answered, after quotes are stripped and
        /// ifnull becomes isnull; any other SQL throws, whereas the DI API runs any statement on
        /// the company database.
        /// </summary>
        public void DoQuery(string sql)
        {
            XElement data = company.ConnectedData();
            string statement = sql.Replace("\"", "").Replace("ifnull(", "isnull(").ToLowerInvariant();
            bool local;
            if (statement == LocalCurrencySql)
                local = true;
            else if (statement == OtherCurrenciesSql)
                local = false;
            else
                throw new NotSupportedException("The stand-in does not answer: " + sql);
            string mainCurrency = (string)data.Attribute("LocalCurrency");
            rows = data.Elements("Currency")
                .Where(c => ((string)c.Attribute("Code") == mainCurrency) == local)
                .Select(c => new object[] { (string)c.Attribute("ISO") ?? "", (string)c.Attribute("Code") })
                .ToList();
            position = 0;
        }
    }

    public class Fields
    {
        private readonly Recordset recordset;

        internal Fields(Recordset recordset)
        {
            this.recordset = recordset;
        }

        public Field Item(object index)
        {
            return new Field(recordset.Current?[Convert.ToInt32(index)]);
        }
    }

    public class Field
    {
        internal Field(object value)
        {
            Value = value;
        }

        public object Value { get; }
    }
}
