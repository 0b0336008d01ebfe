// Stand-in for the Infralution.Licensing component, which no package registry serves.
// It holds only the members 007's SerialNumber.cs calls. It makes no licence key and
// validates none: ValidateLicenseKey answers null for every key, and GenerateKey gives
// nothing usable. EvaluationMonitor keeps real first-use and usage data in a file of its own.
using System;
using System.Globalization;
using System.IO;

namespace Infralution.Licensing
{
    public class EncryptedLicense
    {
        public string ProductInfo { get; private set; }
        public ushort SerialNo { get; private set; }
    }

    public class EncryptedLicenseProvider
    {
        static string parameters = "";

        public string GenerateLicenseParameters(string password)
        {
            return password ?? "";
        }

        public static void SetParameters(string licenseParameters)
        {
            parameters = licenseParameters ?? "";
        }

        /// <summary>The stand-in cannot make keys: it always gives an empty string.</summary>
        public string GenerateKey(string password, string productInfo, ushort serialNo)
        {
            return "";
        }

        /// <summary>The stand-in validates no key: every key is refused.</summary>
        public EncryptedLicense ValidateLicenseKey(string licenseKey)
        {
            return null;
        }
    }

    /// <summary>Counts the use of a product: first and last use, days in use and usage count.</summary>
    public class EvaluationMonitor
    {
        readonly string file;

        public DateTime FirstUseDate { get; private set; }
        public DateTime LastUseDate { get; private set; }
        public int DaysInUse { get; private set; }
        public int UsageCount { get; private set; }
        public bool Invalid { get; private set; }

        public EvaluationMonitor(string productId)
        {
            string folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Infralution.Licensing");
            Directory.CreateDirectory(folder);
            file = Path.Combine(folder, productId + ".eval");
            DateTime now = DateTime.Now;
            if (File.Exists(file))
            {
                try
                {
                    string[] parts = File.ReadAllText(file).Split('|');
                    FirstUseDate = DateTime.Parse(parts[0], CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind);
                    LastUseDate = DateTime.Parse(parts[1], CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind);
                    DaysInUse = int.Parse(parts[2], CultureInfo.InvariantCulture);
                    UsageCount = int.Parse(parts[3], CultureInfo.InvariantCulture);
                }
                catch (Exception)
                {
                    Invalid = true;
                    return;
                }
                if (now < LastUseDate)
                {
                    // The clock was set back.
                    Invalid = true;
                    return;
                }
                if (LastUseDate.Date != now.Date) DaysInUse++;
            }
            else
            {
                FirstUseDate = now;
                DaysInUse = 1;
            }
            LastUseDate = now;
            UsageCount++;
            Save();
        }

        void Save()
        {
            File.WriteAllText(file, string.Join("|", FirstUseDate.ToString("o", CultureInfo.InvariantCulture),
                LastUseDate.ToString("o", CultureInfo.InvariantCulture),
                DaysInUse.ToString(CultureInfo.InvariantCulture), UsageCount.ToString(CultureInfo.InvariantCulture)));
        }

        /// <summary>Clears the evaluation data: the next use counts as the first.</summary>
        public void Reset()
        {
            if (File.Exists(file)) File.Delete(file);
            FirstUseDate = DateTime.MinValue;
            LastUseDate = DateTime.MinValue;
            DaysInUse = 0;
            UsageCount = 0;
            Invalid = false;
        }
    }
}
