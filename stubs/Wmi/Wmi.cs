// Stand-in for WMI scripting on a remote PC (the "winmgmts:" moniker, SWbemServices and the
// Win32_Share class): the members RemoteShareGUI calls. Each PC's share list is kept in a file,
// <local application data>/Wmi/<pc>.shares, one share a line (name, path, description, tab-separated).
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace Wmi
{
    public static class WinMgmts
    {
        // winmgmts:[{security settings}][!][\\pc\namespace | //pc/namespace]
        public static SWbemServices BindToMoniker(string moniker)
        {
            var match = Regex.Match(moniker, @"^winmgmts:(\{[^}]*\})?!?(?:[\\/]{2}([^\\/]+))?[\\/]?(.*)$", RegexOptions.IgnoreCase);
            if (!match.Success)
                throw new COMException("Invalid syntax", unchecked((int)0x800401E4));
            string computer = match.Groups[2].Success ? match.Groups[2].Value : ".";
            if (!string.Equals(match.Groups[3].Value.Replace('/', '\\'), "root\\cimv2", StringComparison.OrdinalIgnoreCase))
                throw new COMException("Invalid namespace", unchecked((int)0x8004100E));
            return new SWbemServices(computer);
        }
    }

    public class SWbemServices
    {
        private readonly string computer;

        public SWbemServices(string computer)
        {
            this.computer = computer;
        }

        public IEnumerable InstancesOf(string className)
        {
            CheckClass(className);
            return Load();
        }

        // The class object, whose Create adds an instance.
        public Win32_Share Get(string className)
        {
            CheckClass(className);
            return new Win32_Share(this);
        }

        // SELECT * FROM class [WHERE property = 'value'], with \\ and \' escapes in the value.
        public IEnumerable ExecQuery(string query)
        {
            var match = Regex.Match(query, @"^\s*SELECT\s+\*\s+FROM\s+(\w+)(?:\s+WHERE\s+(\w+)\s*=\s*'((?:[^'\\]|\\.)*)')?\s*$", RegexOptions.IgnoreCase);
            if (!match.Success)
                throw new COMException("Invalid query", unchecked((int)0x80041017));
            CheckClass(match.Groups[1].Value);
            List<Win32_Share> shares = Load();
            if (!match.Groups[2].Success)
                return shares;
            var property = typeof(Win32_Share).GetProperty(match.Groups[2].Value, System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.IgnoreCase);
            if (property == null)
                throw new COMException("Invalid query", unchecked((int)0x80041017));
            string value = Regex.Replace(match.Groups[3].Value, @"\\(.)", "$1");
            return shares.Where(s => string.Equals((string)property.GetValue(s), value, StringComparison.OrdinalIgnoreCase)).ToList();
        }

        private static void CheckClass(string className)
        {
            if (!string.Equals(className, "Win32_Share", StringComparison.OrdinalIgnoreCase))
                throw new COMException("Invalid class", unchecked((int)0x80041010));
        }

        private string FilePath
        {
            get { return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "Wmi", computer.ToLowerInvariant() + ".shares"); }
        }

        internal List<Win32_Share> Load()
        {
            var shares = new List<Win32_Share>();
            if (File.Exists(FilePath))
            {
                foreach (string line in File.ReadAllLines(FilePath))
                {
                    string[] fields = line.Split('\t');
                    if (fields.Length == 3)
                        shares.Add(new Win32_Share(this) { Name = fields[0], Path = fields[1], Description = fields[2] });
                }
            }
            return shares;
        }

        internal void Save(List<Win32_Share> shares)
        {
            Directory.CreateDirectory(System.IO.Path.GetDirectoryName(FilePath));
            File.WriteAllLines(FilePath, shares.Select(s => s.Name + "\t" + s.Path + "\t" + s.Description));
        }
    }

    public class Win32_Share
    {
        private readonly SWbemServices services;

        internal Win32_Share(SWbemServices services)
        {
            this.services = services;
        }

        public string Name { get; set; }

        public string Path { get; set; }

        public string Description { get; set; }

        // Return values as Win32_Share.Create: 0 success, 21 invalid parameter, 22 duplicate share.
        public int Create(string Path, string Name, int Type, int MaximumAllowed, string Description)
        {
            if (string.IsNullOrEmpty(Path) || string.IsNullOrEmpty(Name) || Name.IndexOfAny(new[] { '\t', '\r', '\n' }) >= 0 || Path.IndexOfAny(new[] { '\t', '\r', '\n' }) >= 0)
                return 21;
            List<Win32_Share> shares = services.Load();
            if (shares.Any(s => string.Equals(s.Name, Name, StringComparison.OrdinalIgnoreCase)))
                return 22;
            shares.Add(new Win32_Share(services) { Name = Name, Path = Path, Description = (Description ?? "").Replace('\t', ' ').Replace('\r', ' ').Replace('\n', ' ') });
            services.Save(shares);
            return 0;
        }

        public void Delete()
        {
            List<Win32_Share> shares = services.Load();
            shares.RemoveAll(s => string.Equals(s.Name, Name, StringComparison.OrdinalIgnoreCase));
            services.Save(shares);
        }
    }
}
