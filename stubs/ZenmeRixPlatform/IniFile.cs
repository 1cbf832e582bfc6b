// Stand-in for the vendor platform's INI file (DevExpress.ZenmeRix.IO.IniFile) that 001's INI settings storage
// keeps its values in: "[section]" lines, "key=value" lines under them, read when opened and written by Save.
using System;
using System.Collections.Generic;
using System.IO;
using System.Text;

namespace DevExpress.ZenmeRix.IO
{
    public class IniFile
    {
        private readonly string _FileName;
        private readonly List<string> _SectionOrder = new List<string>();
        private readonly Dictionary<string, List<KeyValuePair<string, string>>> _Sections =
            new Dictionary<string, List<KeyValuePair<string, string>>>(StringComparer.OrdinalIgnoreCase);

        public IniFile(string fileName)
        {
            _FileName = fileName;
            if (string.IsNullOrEmpty(fileName) || !File.Exists(fileName))
                return;
            List<KeyValuePair<string, string>> section = null;
            foreach (string rawLine in File.ReadAllLines(fileName, Encoding.UTF8))
            {
                string line = rawLine.Trim();
                if (line.Length == 0 || line[0] == ';')
                    continue;
                if (line[0] == '[' && line[line.Length - 1] == ']')
                {
                    section = GetSection(line.Substring(1, line.Length - 2), true);
                    continue;
                }
                int equals = line.IndexOf('=');
                if (section == null || equals < 0)
                    continue;
                section.Add(new KeyValuePair<string, string>(line.Substring(0, equals).Trim(), line.Substring(equals + 1)));
            }
        }

        public string FileName { get { return _FileName; } }
        public bool Modified { get; set; }

        private List<KeyValuePair<string, string>> GetSection(string name, bool create)
        {
            List<KeyValuePair<string, string>> section;
            if (!_Sections.TryGetValue(name, out section) && create)
            {
                section = new List<KeyValuePair<string, string>>();
                _Sections[name] = section;
                _SectionOrder.Add(name);
            }
            return section;
        }

        private static int IndexOfKey(List<KeyValuePair<string, string>> section, string key)
        {
            if (section != null)
                for (int i = 0; i < section.Count; i++)
                    if (string.Equals(section[i].Key, key, StringComparison.OrdinalIgnoreCase))
                        return i;
            return -1;
        }

        public string ReadString(string section, string key, string defaultValue)
        {
            List<KeyValuePair<string, string>> entries = GetSection(section, false);
            int index = IndexOfKey(entries, key);
            return index < 0 ? defaultValue : entries[index].Value;
        }

        public void WriteString(string section, string key, string value)
        {
            List<KeyValuePair<string, string>> entries = GetSection(section, true);
            KeyValuePair<string, string> entry = new KeyValuePair<string, string>(key, value ?? string.Empty);
            int index = IndexOfKey(entries, key);
            if (index < 0)
                entries.Add(entry);
            else if (entries[index].Value != entry.Value)
                entries[index] = entry;
            else
                return;
            Modified = true;
        }

        public bool ValueExists(string section, string key)
        {
            return IndexOfKey(GetSection(section, false), key) >= 0;
        }

        public void DeleteKey(string section, string key)
        {
            List<KeyValuePair<string, string>> entries = GetSection(section, false);
            int index = IndexOfKey(entries, key);
            if (index < 0)
                return;
            entries.RemoveAt(index);
            Modified = true;
        }

        /// <summary>Removes the keys of a section; the section itself stays.</summary>
        public void EraseSection(string section)
        {
            List<KeyValuePair<string, string>> entries = GetSection(section, false);
            if (entries == null || entries.Count == 0)
                return;
            entries.Clear();
            Modified = true;
        }

        public void Clear()
        {
            _Sections.Clear();
            _SectionOrder.Clear();
            Modified = true;
        }

        public string[] GetSections()
        {
            return _SectionOrder.ToArray();
        }

        public string[] GetKeys(string section)
        {
            List<string> keys = new List<string>();
            List<KeyValuePair<string, string>> entries = GetSection(section, false);
            if (entries != null)
                foreach (KeyValuePair<string, string> entry in entries)
                    keys.Add(entry.Key);
            return keys.ToArray();
        }

        public void Save()
        {
            StringBuilder text = new StringBuilder();
            foreach (string name in _SectionOrder)
            {
                text.Append('[').Append(name).Append(']').AppendLine();
                foreach (KeyValuePair<string, string> entry in _Sections[name])
                    text.Append(entry.Key).Append('=').Append(entry.Value).AppendLine();
                text.AppendLine();
            }
            string folder = Path.GetDirectoryName(_FileName);
            if (!string.IsNullOrEmpty(folder))
                Directory.CreateDirectory(folder);
            File.WriteAllText(_FileName, text.ToString(), Encoding.UTF8);
            Modified = false;
        }
    }
}
