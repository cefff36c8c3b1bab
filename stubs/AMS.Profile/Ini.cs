// Stand-in for AMS.Profile.Ini (third-party, not available here): a plain INI file reader and
// writer with the members the configurator calls (GetValue / SetValue). Written from its callers.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace AMS.Profile
{
    /// <summary>
    /// An INI file: "[section]" lines followed by "entry=value" lines. Every SetValue rewrites the
    /// file; every GetValue reads it again, so several instances on one file stay in step.
    /// </summary>
    public class Ini
    {
        private readonly string _name;

        public Ini(string fileName)
        {
            _name = fileName;
        }

        /// <summary>
        /// The value of entry in section, or an empty string when the file, the section or the
        /// entry is missing.
        /// </summary>
        public object GetValue(string section, string entry)
        {
            Dictionary<string, string> entries;
            string value;
            if (Read().TryGetValue(section, out entries) && entries.TryGetValue(entry, out value))
                return value;
            return string.Empty;
        }

        /// <summary>
        /// Writes entry=value into section, creating the file, its folder and the section when
        /// missing; a null value removes the entry.
        /// </summary>
        public void SetValue(string section, string entry, object value)
        {
            List<KeyValuePair<string, Dictionary<string, string>>> sections = ReadOrdered();
            Dictionary<string, string> entries = null;
            foreach (KeyValuePair<string, Dictionary<string, string>> s in sections)
            {
                if (string.Equals(s.Key, section, StringComparison.OrdinalIgnoreCase))
                    entries = s.Value;
            }
            if (entries == null)
            {
                entries = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                sections.Add(new KeyValuePair<string, Dictionary<string, string>>(section, entries));
            }
            if (value == null)
                entries.Remove(entry);
            else
                entries[entry] = value.ToString();

            StringBuilder sb = new StringBuilder();
            foreach (KeyValuePair<string, Dictionary<string, string>> s in sections)
            {
                sb.Append('[').Append(s.Key).Append(']').AppendLine();
                foreach (KeyValuePair<string, string> e in s.Value)
                    sb.Append(e.Key).Append('=').Append(e.Value).AppendLine();
                sb.AppendLine();
            }
            string dir = Path.GetDirectoryName(Path.GetFullPath(_name));
            if (!Directory.Exists(dir))
                Directory.CreateDirectory(dir);
            File.WriteAllText(_name, sb.ToString());
        }

        private Dictionary<string, Dictionary<string, string>> Read()
        {
            Dictionary<string, Dictionary<string, string>> result = new Dictionary<string, Dictionary<string, string>>(StringComparer.OrdinalIgnoreCase);
            foreach (KeyValuePair<string, Dictionary<string, string>> s in ReadOrdered())
                result[s.Key] = s.Value;
            return result;
        }

        private List<KeyValuePair<string, Dictionary<string, string>>> ReadOrdered()
        {
            List<KeyValuePair<string, Dictionary<string, string>>> sections = new List<KeyValuePair<string, Dictionary<string, string>>>();
            if (!File.Exists(_name))
                return sections;
            Dictionary<string, string> current = null;
            foreach (string raw in File.ReadAllLines(_name))
            {
                string line = raw.Trim();
                if (line.Length == 0 || line[0] == ';')
                    continue;
                if (line[0] == '[' && line.EndsWith("]"))
                {
                    current = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
                    sections.Add(new KeyValuePair<string, Dictionary<string, string>>(line.Substring(1, line.Length - 2).Trim(), current));
                    continue;
                }
                int eq = line.IndexOf('=');
                if (current == null || eq < 0)
                    continue;
                current[line.Substring(0, eq).Trim()] = line.Substring(eq + 1).Trim();
            }
            return sections;
        }
    }
}
