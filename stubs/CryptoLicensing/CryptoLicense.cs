// Stand-in for the licensing library: the members the add-in calls. No key validates here.
using System;

namespace LogicNP.CryptoLicensing
{
    public enum LicenseStatus { NotValidated, Valid, InValid }

    public class CryptoLicense
    {
        public CryptoLicense(string licenseCode, string validationKey) { }

        public LicenseStatus Status => LicenseStatus.InValid;
        public bool HasMaxUsageDays => false;
        public int RemainingUsageDays => 0;
        public bool HasDateExpires => false;
        public DateTime DateExpires => DateTime.MinValue;
    }
}
