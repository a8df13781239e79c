// Stand-in for Infralution.Licensing (the outside licensing library that 010, 003, 001's MHT and the
// controls of 007 use). No licence key exists for this program and none is made here: every key
// is refused, so the programs run as their trial, which RegistryEvaluationMonitor counts.
using System;
using System.Globalization;
using System.Security.Cryptography;
using System.Text;
using Microsoft.Win32;

namespace Infralution.Licensing
{
    /// <summary>
    /// A licence read from a key: the key itself and the product information it carries.
    /// </summary>
    public class EncryptedLicense
    {
        private readonly string PLicenseKey;
        private readonly string PProductInfo;

        internal EncryptedLicense(string licenseKey, string productInfo)
        {
            PLicenseKey = licenseKey;
            PProductInfo = productInfo;
        }

        public string LicenseKey { get { return PLicenseKey; } }
        public string ProductInfo { get { return PProductInfo; } }
    }

    /// <summary>
    /// Checks licence keys against the product's licence parameters. No key is valid: the
    /// product's signing keys are not part of this program, so ValidateLicenseKey returns null
    /// (Nothing) for every key.
    /// </summary>
    public class EncryptedLicenseProvider
    {
        public EncryptedLicense ValidateLicenseKey(string licenseParameters, string key)
        {
            return null;
        }

        public EncryptedLicense ValidateLicenseKey(string key)
        {
            return null;
        }
    }

    public static class LicenseUtilities
    {
        /// <summary>
        /// A short checksum of a text (the first four bytes of its SHA-1, as hex): the same text
        /// always gives the same checksum, a changed text almost never does.
        /// </summary>
        public static string Checksum(string text)
        {
            using (SHA1 sha = SHA1.Create())
            {
                byte[] hash = sha.ComputeHash(Encoding.UTF8.GetBytes(text ?? ""));
                return BitConverter.ToString(hash, 0, 4).Replace("-", "");
            }
        }
    }

    /// <summary>
    /// Counts the days of an evaluation: the first time a monitor of a given name is made, the
    /// day is recorded in the current user's registry under that name (under Mono the registry
    /// is kept in ~/.mono/registry); DaysInUse is the number of days since then, the first day
    /// being day 1.
    /// </summary>
    public class RegistryEvaluationMonitor
    {
        internal const string KeyPath = @"Software\EvaluationMonitor\";
        private const string FirstUseValue = "FirstUseDate";
        private readonly DateTime FirstUseDate;

        /// <param name="name">The name the evaluation is counted under; monitors of the same name share it.</param>
        /// <param name="perUser">Accepted in the callers' form; the count is always kept per user.</param>
        /// <param name="hidden">Accepted in the callers' form; the record is a plain registry value.</param>
        public RegistryEvaluationMonitor(string name, bool perUser, bool hidden)
        {
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(KeyPath + name))
            {
                DateTime firstUse;
                if (!DateTime.TryParseExact(key.GetValue(FirstUseValue) as string, "yyyy-MM-dd", CultureInfo.InvariantCulture, DateTimeStyles.None, out firstUse)
                    || firstUse > DateTime.Today)
                {
                    firstUse = DateTime.Today;
                    key.SetValue(FirstUseValue, firstUse.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture));
                }
                FirstUseDate = firstUse;
            }
        }

        public int DaysInUse
        {
            get { return (DateTime.Today - FirstUseDate).Days + 1; }
        }
    }
}
