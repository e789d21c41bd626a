/*
 * Tests the rate service in two ways: some tests start B1RateCmd.exe under mono and read the files
 * it leaves in the test assembly's folder, and others call RateService, Simple3Des and
 * CheckLicense directly. The run-based tests share that folder, so Connections.csv, lic.txt,
 * B1Rate.log and Rates.csv are written before a run and then read and deleted after it. Two tests
 * depend on the configured licence server and on the rate files at BOI_Url and ECB_Url.
 */
using System;
using System.Configuration;
using System.Diagnostics;
using System.IO;
using System.Xml.Linq;
using B1_RateDLL;
using RateBL;
using Xunit;

namespace B1RateDLL.Tests
{
    public class RateServiceTests
    {
        private const string FormKey = "<encryption-key>";
        private static readonly string Folder = Path.GetDirectoryName(typeof(RateService).Assembly.Location);

        private static string RunB1RateCmd(string arguments)
        {
            var psi = new ProcessStartInfo("mono", "B1RateCmd.exe " + arguments) { WorkingDirectory = Folder, UseShellExecute = false, RedirectStandardOutput = true };
            using (Process process = Process.Start(psi))
            {
                // Reading standard output to the end before waiting stops a full pipe buffer from
                // stalling the child, and a run longer than 60 seconds fails the test.
                string output = process.StandardOutput.ReadToEnd();
                Assert.True(process.WaitForExit(60000));
                return output;
            }
        }

        private static string ReadAndDelete(string name)
        {
            string path = Path.Combine(Folder, name);
            // A missing file reads as empty, so an empty result means nothing was written, and
            // File.Delete ignores a file that is not there.
            string text = File.Exists(path) ? File.ReadAllText(path) : string.Empty;
            File.Delete(path);
            return text;
        }

        [Fact]
        public void ScheduledRunStopsAtTheLicenceCheckAndSetsNoRate()
        {
            // One company row is written, with both passwords encrypted under FormKey; 15 is
            // dst_MSSQL2019.
            File.WriteAllLines(Path.Combine(Folder, "Connections.csv"), new[]
            {
                "CompanyDb,Server,UseTrusted,DbUserName,DbPassword,DbServerType,UserName,Password",
                "SBODEMOIL,localhost,False,sa," + Simple3Des.Encrypt("sapass", FormKey) + ",15,manager," + Simple3Des.Encrypt("1234", FormKey)
            });
            // Clears the log so that the assertion sees only this run's lines.
            ReadAndDelete("B1Rate.log");
            try
            {
                File.WriteAllText(Path.Combine(Folder, "lic.txt"), "AAAA-BBBB-CCCC");
                RunB1RateCmd("");
                // An unknown key and a missing lic.txt log differently spelled messages, and each
                // assertion matches its own spelling.
                Assert.Contains("Please enter a valid licenses key", ReadAndDelete("B1Rate.log"));

                File.Delete(Path.Combine(Folder, "lic.txt"));
                RunB1RateCmd("");
                Assert.Contains("Please enter a valid license key", ReadAndDelete("B1Rate.log"));
                // An empty result means the run committed no rate.
                Assert.Equal(string.Empty, ReadAndDelete("Rates.csv"));
            }
            finally
            {
                File.Delete(Path.Combine(Folder, "Connections.csv"));
                File.Delete(Path.Combine(Folder, "lic.txt"));
            }
        }

        [Fact]
        public void RunDateArgumentMustBeYyyyMMdd()
        {
            Assert.Contains("Date fromat should be YYYYMMDD", RunB1RateCmd("2026-12-01"));
        }

        [Fact]
        public void PasswordTheFormEncryptsIsWhatTheRateServiceDecrypts()
        {
            string saved = Simple3Des.Encrypt("s3cret,pwd", FormKey);
            Assert.DoesNotContain("s3cret", saved);
            Assert.Equal("s3cret,pwd", Simple3Des.Decrypt(saved, FormKey));
        }

        [Fact]
        public void ReadXLGivesNothingWhenTheLicenceServerRefuses()
        {
            // Null is expected because the configured server refuses the request, which readXL
            // logs and turns into null.
            Assert.Null(CheckLicense.GetInstance().readXL("AAAA-BBBB-CCCC\r\nDDDD-EEEE-FFFF", "localhost", true));
        }

        [Fact]
        public void DateToStrStepsBackFromTheWeekendToFriday()
        {
            DateTime saturday = new DateTime(2026, 12, 5), sunday = new DateTime(2026, 12, 6), wednesday = new DateTime(2026, 12, 2);
            // 2026-12-05 is a Saturday, so it is expected to step back one day to Friday 20261204,
            // and the Sunday two days.
            Assert.Equal("20261204", RateService.DateToStr(ref saturday));
            Assert.Equal("20261204", RateService.DateToStr(ref sunday));
            Assert.Equal("20261202", RateService.DateToStr(ref wednesday));
            // DateToStr takes the date by ref, so the caller's Sunday is rewritten to that Friday.
            Assert.Equal(new DateTime(2026, 12, 4), sunday);
        }

        [Fact]
        public void BankCurrenciesAreReadFromTheRateFiles()
        {
            XDocument boi = XDocument.Load(ConfigurationManager.AppSettings["BOI_Url"] + "?rdate=20261202");
            XDocument ecb = XDocument.Load(ConfigurationManager.AppSettings["ECB_Url"]);
            Assert.Equal(new[] { "USD", "GBP", "JPY", "EUR" }, RateService.boiCurrencies(boi));
            Assert.Equal(new[] { "USD", "JPY", "GBP", "CHF", "ILS" }, RateService.EcbCurrencies(ecb));
        }
    }
}
