/*
 * Derives offline serial numbers from an application ID and user name, and wraps the licensing
 * library to issue and validate license keys and to read or reset a trial's usage record. The
 * serial path hashes the combined ID and name with CreateHash, folds the hash into a number and
 * formats it as four groups of four digits. IsValidSerialNumber regenerates that code and compares
 * it, so both sides must use the same generation steps. Key and trial helpers catch every
 * exception and return a fallback value instead.
 */
using System;
using System.Security.Cryptography;
using System.Text;
using Infralution.Licensing;


namespace Galsato.Mark.Springfield.Libraries.LicenseLibrary
{
    /// <summary>
    /// Serial number, license key and trial helpers
    /// </summary>
    public class SerialNumber
    {
        /// <summary>
        /// GenerateKey sends these numbers as text and ValidateKey maps the text back, so the
        /// numbers and the switch cases must stay in step.
        /// </summary>
        public enum LicenseTypes
        {
            RetailFull=1,
            OnlineTrial15Day=2,
            OnlineFull=3
        }

        public struct LicenseInfoType
        {
            public ushort SerialNumber;
            public LicenseTypes LicenseType;
        }

        public struct TrialInfoType
        {
            public bool Invalid;
            public int UsageCount;
            public int DaysInUse;
            public DateTime FirstUseDate;
            public DateTime LastUseDate;
        }
        


        public SerialNumber()
        {

        }





        /// <summary>
        /// Returns the MD5 digest of the key's ASCII bytes as 32 uppercase hex characters; under
        /// ASCII encoding any non-ASCII character is hashed as '?'.
        /// </summary>
        public static string CreateHash(string Key)
        {
           // Create a new instance of the MD5CryptoServiceProvider object.
           MD5CryptoServiceProvider md5Hasher = new MD5CryptoServiceProvider();

           // Convert the input string to a byte array and compute the hash.
           byte[] Hash = md5Hasher.ComputeHash(Encoding.ASCII.GetBytes(Key));

           // BitConverter gives pairs such as "9F-0A"; removing the dashes leaves one continuous
           // hex string.
           String hash = BitConverter.ToString(Hash).Replace("-","");

           return hash;
        }


        /// <summary>
        /// GenerateSerialNumber
        /// </summary>
        /// <param name="ApplicationLicenseId"></param>
        /// <param name="UserName"></param>
        /// <returns></returns>
        /// <remarks>
        /// Serial number is an offline check
        /// </remarks>
        public static string GenerateSerialNumber(string ApplicationLicenseId, string UserName)
        {
            //Long value to keep larger serial number check;
            Int64 newSN = 0;
            //String for serial number;
            String Code = "";
            // An empty user name skips all steps and returns an empty code, which
            // IsValidSerialNumber always rejects; a null name throws here.
            if (UserName.Length > 0)
            {
                

                //add the license code as a salt to the name supplied
                String key = ApplicationLicenseId + UserName;

                //calculate the hash based on the key
                String hash = SerialNumber.CreateHash(key);
                //turn it into an array
                char[] chars = hash.ToCharArray();

                foreach (var c in chars)
                {
                    int hc = System.Math.Abs(c.GetHashCode());
                    // The multiply and divide run in int arithmetic before widening, so the
                    // division truncates; a hash code of 7 adds 62 to the total.
                    newSN += Convert.ToInt64((hc*62)/7);
                }
                newSN += System.Math.Abs(UserName.GetHashCode());
                Code = newSN.ToString();
                // Codes are forced to exactly 16 digits: longer ones are cut, shorter ones are
                // padded below.
                if (Code.Length > 16)
                    Code = Code.Substring(0, 16);
                else if (Code.Length < 16)
                {
                    // For a 13-digit code, three digits are appended, each the last digit of the
                    // absolute hash of the code as it stands at that point.
                    int z = 16 - Code.Length;
                    for (int i = 0; i < z; i++)
                    {
                        String s = Convert.ToString(System.Math.Abs(Code.GetHashCode()));
                        Code += s.Substring(s.Length - 1, 1);
                        
                    }
                }
                
                // Splits the 16 digits into dash-separated groups, for example "1234567890123456"
                // becomes "1234-5678-9012-3456".
                Code = Code.Substring(0, 4) + "-" + Code.Substring(4, 4) + "-" + Code.Substring(8, 4) + "-" + Code.Substring(12, 4);
            }
            
            return Code;
        }

        /// <summary>
        /// IsValidSerialNumber
        /// </summary>
        /// <param name="ApplicationLicenseId"></param>
        /// <param name="UserName"></param>
        /// <param name="Code"></param>
        /// <returns></returns>
        /// <remarks>
        /// Checks to see if serial number we generate is the same as the serial number the end user is providing
        /// </remarks>
        public static bool IsValidSerialNumber(string ApplicationLicenseId, string UserName, string Code)
        {
            string serialCheck = SerialNumber.GenerateSerialNumber(ApplicationLicenseId, UserName);
            // The length check stops an empty generated code from matching an empty code the user
            // supplies.
            return (serialCheck == Code && serialCheck.Length>0);
        }


        /// <summary>
        /// GenerateKey
        /// </summary>
        /// <param name="ApplicationLicenseId"></param>
        /// <param name="LicenseType"></param>
        /// <returns></returns>
        public static String GenerateKey(String ApplicationLicenseId, SerialNumber.LicenseTypes LicenseType)
        {
            string Streamkey = "";
            UInt16 SerialNumber = 0;

            try
            {
                EncryptedLicenseProvider prov = new EncryptedLicenseProvider();
                // The enum's integer value becomes the product info text, for example OnlineFull
                // becomes "3", which ValidateKey reads back.
                String licType = Convert.ToInt32(LicenseType).ToString();
                String key = prov.GenerateLicenseParameters(ApplicationLicenseId);
                Streamkey = prov.GenerateKey(ApplicationLicenseId, licType, SerialNumber);
            }
            catch
            {
                // Any failure in the library yields an empty key rather than an exception.
                Streamkey = "";
            }

            return Streamkey;
        }


        /// <summary>
        /// The returned struct stays at its defaults, serial 0 and LicenseType 0 (not a named
        /// member), when the library returns null.
        /// </summary>
        static LicenseInfoType ValidateKey(String ApplicationLicenseId, String LicenseKey)
        {
            LicenseInfoType LicenseInfo = new LicenseInfoType();
            try
            {
                EncryptedLicenseProvider prov = new EncryptedLicenseProvider();

                String key = prov.GenerateLicenseParameters(ApplicationLicenseId);
                // The parameters are set before validation so the key is checked against this
                // application ID.
                EncryptedLicenseProvider.SetParameters(key);
                EncryptedLicense decLic = prov.ValidateLicenseKey(LicenseKey);
                    
                if (decLic != null)
                    {
                    switch (decLic.ProductInfo)
                        {
                        case "3":
                            LicenseInfo.LicenseType = LicenseTypes.OnlineFull;
                            break;
                        case "2":
                            LicenseInfo.LicenseType = LicenseTypes.OnlineTrial15Day;
                            break;
                        case "1":
                            LicenseInfo.LicenseType = LicenseTypes.RetailFull;
                            break;
                        // An unrecognised product info value is treated as the 15-day trial.
                        default:
                            LicenseInfo.LicenseType = LicenseTypes.OnlineTrial15Day;
                            break;
                        }
                    LicenseInfo.SerialNumber = decLic.SerialNo;
                    }
            }
            catch
            {
                // Any exception during validation is reported as serial 0 on the trial license
                // type.
                LicenseInfo.SerialNumber = 0;
                LicenseInfo.LicenseType = LicenseTypes.OnlineTrial15Day;
            }
            return LicenseInfo;
        }

        /// <summary>
        /// Copies the evaluation monitor's usage figures for the given ID into a plain struct for
        /// callers.
        /// </summary>
        public static TrialInfoType TrialMonitor(String ApplicationLicenseId)
        {
            TrialInfoType rtn = new TrialInfoType();
            try
            {
                
                EvaluationMonitor em = new EvaluationMonitor(ApplicationLicenseId);

                rtn.DaysInUse = em.DaysInUse;
                rtn.FirstUseDate = em.FirstUseDate;
                rtn.Invalid = em.Invalid;
                rtn.LastUseDate = em.LastUseDate;
                rtn.UsageCount = em.UsageCount;
            }
            catch
            {
                rtn.DaysInUse = 0;
                rtn.FirstUseDate = DateTime.MinValue;
                // On failure the trial is marked invalid with zero counts and minimum dates, so
                // callers can tell it apart from a real first use.
                rtn.Invalid = true;
                rtn.LastUseDate = DateTime.MinValue;
                rtn.UsageCount = 0;
            }
            return rtn;
            
        }

        /// <summary>
        /// Returns true only when the monitor is created and Reset completes without throwing.
        /// </summary>
        public static bool ResetTrial(String ApplicationLicenseId)
        {
            bool rtn = false;
            try
            {
                EvaluationMonitor em = new EvaluationMonitor(ApplicationLicenseId); 
                em.Reset();
                rtn = true;
            }
            catch
            {
                rtn = false;
            }
            return rtn;
        }
    }
}
