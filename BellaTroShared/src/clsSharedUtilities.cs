namespace BellaTroShared
{
    using System;
    using System.IO;
    using System.Linq;
    using System.Security.Cryptography;
    using System.Text;

    public static class clsSharedUtilities
    {
        /// <summary>
        /// A form of the version whose string order is the version order: each numeric part is
        /// padded to ten digits, so "1.10" sorts after "1.9"; an empty version gives "", the lowest.
        /// </summary>
        public static string VersionToString(string Version)
        {
            if (String.IsNullOrEmpty(Version))
                return "";
            return String.Join(".", Version.Trim().Split('.').Select(p => p.All(char.IsDigit) ? p.PadLeft(10, '0') : p));
        }

        public static string FIlePath(string Path)
        {
            if (Path == null)
                return "";
            return Path.EndsWith(@"\") ? Path : Path + @"\";
        }

        public static string WebPath(string Path)
        {
            if (Path == null)
                return "";
            return Path.EndsWith("/") ? Path : Path + "/";
        }

        /// <summary>SHA1 of the file in hexadecimal, as the program checks a downloaded package; "" when it can't be read.</summary>
        public static string GetCrc(string FileName)
        {
            try
            {
                using (FileStream fs = new FileStream(FileName, FileMode.Open, FileAccess.Read, FileShare.Read, 8192))
                using (SHA1 sha1 = new SHA1CryptoServiceProvider())
                {
                    StringBuilder sb = new StringBuilder();
                    foreach (byte b in sha1.ComputeHash(fs))
                        sb.Append(b.ToString("X1"));
                    return sb.ToString();
                }
            }
            catch (Exception)
            {
                return "";
            }
        }
    }
}
