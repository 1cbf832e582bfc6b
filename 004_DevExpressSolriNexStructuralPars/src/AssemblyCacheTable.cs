using System;
using System.IO;
using System.Xml;
using System.Collections.Generic;

using StringBuilder = System.Text.StringBuilder;

using DevExpress.ZenmeRix.IO;

namespace DevExpress.SolriNex.StructuralParser {
	// IMPORTANT: If you change or add any fields
	// you MUST check serialization and deserialization
	internal class AssemblyCacheTable {
        /// <summary>
        /// Attribute and element names below form the on-disk cache format; renaming any of them
        /// makes older cache files load with empty values or fail to parse.
        /// </summary>
        private const string STR_PathAttr = "Path";
        private const string STR_GUIDAttr = "GUID";
        private const string STR_LastWriteTimeAttr = "LastWriteTime";
        private const string STR_LastFileSizeAttr = "LastFileSize";
        private const string STR_VersionInfo = "VersionInfo";
        private const string STR_Version = "Version";

        private Dictionary<string, AssemblyReferenceInfo> _References;
		private int _CacheVersion;

        public AssemblyCacheTable() {
            _References = new Dictionary<string, AssemblyReferenceInfo>();
        }

        private void AddAttribute(XmlDocument doc, System.Xml.XmlElement parent, string name, string value) {
            XmlAttribute attr = doc.CreateAttribute(name);
            attr.Value = value;
            parent.Attributes.Append(attr);
        }

        private string GetAttributeValue(System.Xml.XmlElement element, string name) {
            XmlAttribute attr = element.Attributes[name];
            if (attr == null)
                return string.Empty;
            else
                return attr.Value;
        }

        /// <summary>
        /// Throws if LastWriteTime or LastFileSize is missing or unparsable, or if the same Path
        /// appears twice, because Dictionary.Add rejects duplicate keys.
        /// </summary>
        private void AddReferenceInfo(System.Xml.XmlElement element) {
            if (element == null)
                return;

            string path = GetAttributeValue(element, STR_PathAttr);
            string guid = GetAttributeValue(element, STR_GUIDAttr);
            // The time is parsed with the current culture, and Save writes it with
            // DateTime.ToString(), also culture dependent, so a cache written under one culture
            // may fail to load under another.
            DateTime lastWriteTime = DateTime.Parse(GetAttributeValue(element, STR_LastWriteTimeAttr));
            long fileSize = long.Parse(GetAttributeValue(element, STR_LastFileSizeAttr));
            _References.Add(path, new AssemblyReferenceInfo(path, guid, lastWriteTime, fileSize));
        }

        private void AddReferences(System.Xml.XmlNode root) {
            XmlNodeList nodeList = root.SelectNodes("References/Reference");
            if (nodeList == null)
                return;
            foreach (System.Xml.XmlElement element in nodeList)
                AddReferenceInfo(element);
        }

        private void AddChildNodes(XmlDocument doc, System.Xml.XmlElement xmlRoot) {
            System.Xml.XmlElement references = doc.CreateElement("References");

            foreach (AssemblyReferenceInfo info in _References.Values) {
                System.Xml.XmlElement reference = doc.CreateElement("Reference");
                AddAttribute(doc, reference, STR_PathAttr, info.Path);
                AddAttribute(doc, reference, STR_GUIDAttr, info.Guid);
                AddAttribute(doc, reference, STR_LastWriteTimeAttr, info.LastWriteTime.ToString());
                AddAttribute(doc, reference, STR_LastFileSizeAttr, info.LastFileSize.ToString());
                references.AppendChild(reference);
            }
            xmlRoot.AppendChild(references);
        }

        private void SaveVersionInfo(XmlDocument doc, System.Xml.XmlElement xmlRoot) {
            System.Xml.XmlElement verInfo = doc.CreateElement(STR_VersionInfo);
            AddAttribute(doc, verInfo, STR_Version, CacheUtils.INT_CacheVersion.ToString());
            xmlRoot.AppendChild(verInfo);
        }

        private void LoadVersionInfo(System.Xml.XmlNode root) {
            // -1 marks a missing or empty version, so CacheVersionIsValid fails instead of
            // matching by accident.
            _CacheVersion = -1;

            System.Xml.XmlNode node = root.SelectSingleNode(STR_VersionInfo);
            if (node == null)
                return;
            string verText = GetAttributeValue(node as System.Xml.XmlElement, STR_Version);
            if (string.IsNullOrEmpty(verText))
                return;
            _CacheVersion = int.Parse(verText);
        }

		/// <summary>
		/// Clears first so a failed load leaves an empty table rather than stale entries; throws
		/// when the file is absent or its version differs from CacheUtils.INT_CacheVersion.
		/// </summary>
		public void Load(string path) {
            Clear();
			if (!File.Exists(path))
				throw new InvalidOperationException("Cache table file doesn't exist.");
            
            XmlDocument doc = new XmlDocument();
            // A null resolver keeps the loader from fetching external DTDs or entities named in
            // the file.
            doc.XmlResolver = null;
            byte[] data = FileUtilities.ReadFile(path);

            using (MemoryStream stream = new MemoryStream(data)) {
                doc.Load(stream);
            }
            System.Xml.XmlNode root = doc.SelectSingleNode("Root");

            LoadVersionInfo(root);
            // The version is checked before any reference is read, so an outdated format never
            // reaches the attribute parsing.
            if (!CacheVersionIsValid())
                throw new InvalidOperationException("Cache table version is not valid.");
            
            AddReferences(root);
		}

        public void Save(string path) {
			if (string.IsNullOrEmpty(path))
				return;
            XmlDocument doc = new XmlDocument();
            System.Xml.XmlElement xmlRoot = doc.CreateElement("Root");

            // The version element is written before the references, the same order Load reads them
            // in.
            SaveVersionInfo(doc, xmlRoot);
            AddChildNodes(doc, xmlRoot);
            doc.AppendChild(xmlRoot);

            using (MemoryStream stream = new MemoryStream()) {
                doc.Save(stream);
                FileUtilities.WriteFile(path, stream);
            }
		}

		public bool CacheVersionIsValid() {
			return _CacheVersion == CacheUtils.INT_CacheVersion;
		}

        /// <summary>
        /// A path that is empty or not yet recorded counts as changed, so callers rebuild data for
        /// anything unknown.
        /// </summary>
        public bool AssemblyChanged(string path) {
            if (string.IsNullOrEmpty(path))
                return true;

            AssemblyReferenceInfo info = GetAssemblyReferenceInfo(path);
            if (info == null)
                return true;

            return info.WasChanged(path);
        }
        
        public AssemblyReferenceInfo GetAssemblyReferenceInfo(string path) {
            AssemblyReferenceInfo info;
            if (!_References.TryGetValue(path, out info))
                return null;
            return info;
        }

        public bool Contains(string path) { 
            return GetAssemblyReferenceInfo(path) != null;
        }

        /// <summary>
        /// A new entry gets a fresh GUID once; later updates keep it and only refresh size and
        /// write time from disk. FileInfo.Length throws if the file does not exist.
        /// </summary>
        public void UpdateReference(string path) {
            AssemblyReferenceInfo info = GetAssemblyReferenceInfo(path);
            if (info == null) {
                info = new AssemblyReferenceInfo();
                info.Guid = Guid.NewGuid().ToString();
                _References.Add(path, info);
            }
            FileInfo file = new FileInfo(path);
            info.Path = path;
            info.LastFileSize = file.Length;
            info.LastWriteTime = file.LastWriteTime;
        }

        public void Clear() {
            _References.Clear();
        }
    }
	
    public static class CacheUtils {
        public const int INT_CacheVersion = 11119;
        public const int INT_CacheVersionSize = 4;

        static public void WriteCacheVersion(Stream cacheStream) {
			// Writes the 4-byte little-endian form of the version on typical x86 hardware, which
			// CheckVersion reads back from the stream's current position.
			cacheStream.Write(BitConverter.GetBytes(INT_CacheVersion), 0, INT_CacheVersionSize);
			cacheStream.Flush();
		}

		static public bool CheckVersion(Stream cacheStream) {
			// A stream shorter than the header can't hold a version and is treated as stale.
			if (cacheStream.Length < INT_CacheVersionSize)
				return false;
			byte[] buffer = new byte[INT_CacheVersionSize];
			cacheStream.Read(buffer, 0, INT_CacheVersionSize);
			int version = BitConverter.ToInt32(buffer, 0);
			return (version == INT_CacheVersion);
		}

		/// <summary>
		/// Yields 8 hex characters from the 4 bytes of the string hash, e.g. a hash with bytes
		/// 0x1A,0x00,0xFF,0x07 gives "1a00ff07".
		/// </summary>
		static public string GetHashedFileName(string fileName) {
            byte[] hash = null;

            // ASSUMPTION: We always change cache's version if .NET version changes.
            //             Meaning it is ok to use GetHashCode here.
            int hashCode = fileName.GetHashCode();
            hash = BitConverter.GetBytes(hashCode);
            
            StringBuilder hashString = new StringBuilder();
            for (int i = 0; i < hash.Length; ++i) {
                hashString.Append(hash[i].ToString("x2"));
            }
            return hashString.ToString();
		}
	}
}
