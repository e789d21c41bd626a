using System;

namespace RateBL
{
    // The configuration form names the kinds of key B1V9 / B1V10 / B1MultiBanks, the rate service Paid / Trial / Unlimited.
    public enum LicType
    {
        None = 0,
        Paid = 1,
        Trial = 2,
        Unlimited = 3,
        B1V9 = Paid,
        B1V10 = Trial,
        B1MultiBanks = Unlimited
    }

    public class LicenseData
    {
        public string Key { get; set; }
        public string Status { get; set; }
        public DateTime ExpiryDate { get; set; }
        public string Server { get; set; }
        public LicType Type { get; set; }
    }
}
