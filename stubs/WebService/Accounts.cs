// Stand-in for the product's web service: the cloud accounts it knows, one a line in
// <data>/accounts.txt as "email<TAB>sha256(password)<TAB>key<TAB>quota in bytes". The key names the
// account's root folder (cloud/<key>); the program stores it as the SYBEVAN Cloud "chave".
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;

namespace SybevanWebService
{
    internal sealed class Account
    {
        public string Email;
        public string PasswordHash;
        public string Key;
        public long Quota;
    }

    internal static class Accounts
    {
        public const long DefaultQuota = 1073741824; // 1 GB

        private static string FilePath => Path.Combine(Program.DataFolder, "accounts.txt");

        public static List<Account> All()
        {
            if (!File.Exists(FilePath)) return new List<Account>();
            return File.ReadAllLines(FilePath, Program.Utf8)
                .Select(l => l.Split('\t'))
                .Where(f => f.Length == 4)
                .Select(f => new Account { Email = f[0], PasswordHash = f[1], Key = f[2], Quota = long.Parse(f[3]) })
                .ToList();
        }

        /// <summary>Creates an account and its root folder; returns its key, or null when the e-mail is taken.</summary>
        public static string Add(string email, string password, long quota)
        {
            if (All().Any(a => string.Equals(a.Email, email, StringComparison.OrdinalIgnoreCase))) return null;
            var bytes = new byte[8];
            using (var rng = RandomNumberGenerator.Create()) rng.GetBytes(bytes);
            // Upper-case hex: the cloud screen names the root folder by replacing the key in the upper-cased path.
            string key = BitConverter.ToString(bytes).Replace("-", "");
            File.AppendAllText(FilePath, email + "\t" + Hash(password) + "\t" + key + "\t" + quota + "\n", Program.Utf8);
            Directory.CreateDirectory(Path.Combine(Program.DataFolder, "cloud", key));
            return key;
        }

        /// <summary>The account signing in with this e-mail and password, or null.</summary>
        public static Account SignIn(string email, string password)
        {
            string hash = Hash(password ?? "");
            return All().FirstOrDefault(a => string.Equals(a.Email, email, StringComparison.OrdinalIgnoreCase) && a.PasswordHash == hash);
        }

        public static Account ByKey(string key)
        {
            return All().FirstOrDefault(a => a.Key == key);
        }

        private static string Hash(string password)
        {
            using (var sha = SHA256.Create())
                return BitConverter.ToString(sha.ComputeHash(Encoding.UTF8.GetBytes(password))).Replace("-", "").ToLowerInvariant();
        }
    }
}
