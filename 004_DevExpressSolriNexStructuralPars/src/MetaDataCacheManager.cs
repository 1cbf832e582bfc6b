/*
 * Stores assembly metadata and per-type member lists in a CacheFileSystem made of a storage file
 * and an index file, building each entry in a memory stream with BinaryWriter before handing it
 * over. The assembly entry holds reference info, friend assembly names, XML namespaces and root
 * elements in that order under one fixed hashed name, and the read methods must consume these
 * fields in the same order. Member lists are stored under each type's full name. Every public
 * method first records the access time, which also reopens the file system after ReleaseUnusedData
 * has closed it, and CanReleaseData uses that time to decide when closing is allowed.
 */
namespace DevExpress.SolriNex.StructuralParser {
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.IO;
    using DevExpress.SolriNex.Common.Collections;
    using DevExpress.ZenmeRix.IO;

    internal class MetaDataCacheManager : IFileCacheProvider, IAccessTimeInfoCollector {
        /// <summary>
        /// Written in place of an empty namespace name; ReadXmlNamespaceElement turns it back into
        /// null, so any stored name equal to it reads back as null.
        /// </summary>
        const string STR_WrongName = "Wrong";
        const string STR_AssemblyStorageFileName = "AssemblyData";
        CacheFileSystem _FileSystem;
        string _AssemblyStoragePath;
        /// <summary>
        /// Set on every public call through UpdateAccessInfo; CanReleaseData measures elapsed time
        /// from it.
        /// </summary>
        long _LastAccessTime;

        public MetaDataCacheManager(string assemblyStoragePath) {
            _AssemblyStoragePath = assemblyStoragePath;
            // The directory is created at the storage path itself, while InitializeFileSystem
            // appends suffixes to that same path, so a path cache/Asm yields cache/Asm_storage.dat
            // beside the directory cache/Asm.
            FileUtilities.CreateDirectoryIfNecessary(assemblyStoragePath);
            InitializeFileSystem();
            // Stamps the first access time; with an empty path it retries InitializeFileSystem,
            // which again leaves no file system.
            UpdateAccessInfo(DateTime.UtcNow.Ticks);
        }

        void InitializeFileSystem() {
            // A null or empty path leaves _FileSystem null, and the storage methods that check it
            // then return early or return an empty result.
            if(string.IsNullOrEmpty(_AssemblyStoragePath))
                return;
            string cacheDataFileName = _AssemblyStoragePath + "_storage.dat";
            string indexFileName = _AssemblyStoragePath + "_index.dat";
            _FileSystem = new CacheFileSystem(cacheDataFileName, indexFileName);
        }

        /// <summary>
        /// Path (null becomes an empty string), size, then write time as culture-formatted text;
        /// ReadInfo reads the size as Int64 and parses the text with DateTime.Parse, so both sides
        /// must stay matched in type and culture format.
        /// </summary>
        void WriteInfo(BinaryWriter writer, AssemblyReferenceInfo info) {
            string path = info.Path;
            if(path == null)
                path = string.Empty;
            writer.Write(path);
            writer.Write(info.LastFileSize);
            writer.Write(info.LastWriteTime.ToString());
        }

        /// <summary>
        /// A count, then each name; a null array is stored as count 0 and reads back as an empty
        /// array.
        /// </summary>
        void WriteFriendAssemblies(BinaryWriter writer, string[] friendAssemblyNames) {
            int count = 0;
            if(friendAssemblyNames != null)
                count = friendAssemblyNames.Length;
            writer.Write(count);
            for(int i = 0; i < count; i++) {
                string name = friendAssemblyNames[i];
                writer.Write(name);
            }
        }

        /// <summary>
        /// A plain element writes its name, or the sentinel when it is empty, while a named
        /// parameter writes a presence flag followed by the name only when present; the result says
        /// whether a real name was written.
        /// </summary>
        bool WriteXmlElement(BinaryWriter writer, string elementName, bool isNamedParam) {
            if(string.IsNullOrEmpty(elementName)) {
                if(isNamedParam) {
                    writer.Write(false);
                    return false;
                }
                writer.Write(STR_WrongName);
                return false;
            }
            if(isNamedParam)
                writer.Write(true);
            writer.Write(elementName);
            return true;
        }

        /// <summary>
        /// The count is written before the null check, so a null collection still stores 0; each
        /// key is followed by its entry count, and a value that is not an
        /// IList&lt;NamespaceInfo&gt; stores 0 entries.
        /// </summary>
        void WriteXmlNamespaces(BinaryWriter writer, XmlNamespaces xmlNamespaces) {
            int count = 0;
            if(xmlNamespaces != null)
                count = xmlNamespaces.Count;
            writer.Write(count);
            if(xmlNamespaces == null)
                return;
            IDictionaryEnumerator enumerator = xmlNamespaces.GetEnumerator();
            while(enumerator.MoveNext()) {
                string key = enumerator.Key as string;
                writer.Write(key);
                IList<NamespaceInfo> nsInfoCollection = enumerator.Value as IList<NamespaceInfo>;
                if(nsInfoCollection == null) {
                    writer.Write(0);
                    continue;
                }
                int nsInfoCount = nsInfoCollection.Count;
                writer.Write(nsInfoCount);
                for(int i = 0; i < nsInfoCount; i++) {
                    NamespaceInfo nsInfo = nsInfoCollection[i];
                    WriteXmlElement(writer, nsInfo.NamespaceName, false);
                    WriteXmlElement(writer, nsInfo.AssemblyName, true);
                }
            }
        }

        /// <summary>
        /// Every item must be a LiteMetaDataElement, since each one is written through that type.
        /// </summary>
        void WriteElements(LiteDataWriter writer, IElementCollection elements) {
            int count = elements != null ? elements.Count : 0;
            writer.Write(count);
            if(count == 0)
                return;
            LiteMetaDataElement element;
            foreach(IElement item in elements) {
                element = item as LiteMetaDataElement;
                element.Write(writer);
            }
        }

        /// <summary>
        /// Member entries use the type's full name as it is, unlike the assembly entry, whose name
        /// goes through CacheUtils.GetHashedFileName.
        /// </summary>
        string GetMemberStorageFileName(ICachedMemberType type) {
            return type.FullName;
        }

        /// <summary>
        /// Elements go through a LiteDataWriter into a separate table stream while its meta writer
        /// fills another one; after WriteTable both are copied to the destination, meta bytes
        /// first, then table bytes.
        /// </summary>
        void WriteRootElements(BinaryWriter writer, IElementCollection rootElements) {
            using(MemoryStream metaStream = new MemoryStream()) {
                BinaryWriter metaWriter = new BinaryWriter(metaStream);
                using(MemoryStream tableStream = new MemoryStream()) {
                    LiteDataWriter dataWriter = new LiteDataWriter(tableStream, metaWriter);
                    WriteElements(dataWriter, rootElements);
                    dataWriter.WriteTable();
                    Stream destStream = writer.BaseStream;
                    metaStream.WriteTo(destStream);
                    tableStream.WriteTo(destStream);
                    dataWriter.Flush();
                }
            }
        }

        /// <summary>
        /// Wraps the same base stream and reader in a LiteDataReader and calls ReadTable before
        /// reading the element count.
        /// </summary>
        IElementCollection ReadRootElements(BinaryReader reader) {
            LiteDataReader reader2 = new LiteDataReader(reader.BaseStream, reader);
            reader2.ReadTable();
            return ReadElements(reader2);
        }

        /// <summary>
        /// Null results from LiteMetaDataElement.Read are dropped, so the collection can hold fewer
        /// elements than the stored count.
        /// </summary>
        IElementCollection ReadElements(LiteDataReader reader) {
            IElementCollection rootElements = new IElementCollection();
            int count = reader.ReadInt32();
            for(int i = 0; i < count; i++) {
                IElement liteMetaElement = LiteMetaDataElement.Read(reader);
                if(liteMetaElement != null)
                    rootElements.Add(liteMetaElement);
            }
            return rootElements;
        }

        public void WriteMetaDataAssembly(AssemblyReferenceInfo info, string[] friendAssemblyNames, XmlNamespaces xmlNamespaces, IElementCollection rootElements) {
            UpdateAccessInfo(DateTime.UtcNow.Ticks);
            if(_FileSystem == null)
                return;
            // The whole record is built in memory and rewound to 0 so the file system receives it
            // from its start; every call writes under the same hashed name.
            MemoryStream stream = new MemoryStream();
            BinaryWriter writer = new BinaryWriter(stream);
            WriteInfo(writer, info);
            WriteFriendAssemblies(writer, friendAssemblyNames);
            WriteXmlNamespaces(writer, xmlNamespaces);
            WriteRootElements(writer, rootElements);
            writer.Flush();
            stream.Seek(0, SeekOrigin.Begin);
            _FileSystem.Write(CacheUtils.GetHashedFileName(STR_AssemblyStorageFileName), stream);
        }

        string[] ReadFriendAssemblies(BinaryReader reader) {
            int count = reader.ReadInt32();
            string[] friendAssemblyNames = new string[count];
            for(int i = 0; i < count; i++) {
                string name = reader.ReadString();
                friendAssemblyNames[i] = name;
            }
            return friendAssemblyNames;
        }

        /// <summary>
        /// Add runs once per stored entry, so a key saved with zero entries is not recreated when
        /// reading.
        /// </summary>
        XmlNamespaces ReadXmlNamespaces(BinaryReader reader) {
            int count = reader.ReadInt32();
            XmlNamespaces xmlNamespaces = new XmlNamespaces();
            for(int i = 0; i < count; i++) {
                string key = reader.ReadString();
                int nsInfoCount = reader.ReadInt32();
                for(int j = 0; j < nsInfoCount; j++) {
                    string assemblyName = null;
                    string value = ReadXmlNamespaceElement(reader, out assemblyName);
                    xmlNamespaces.Add(key, value, assemblyName);
                }
            }
            return xmlNamespaces;
        }

        /// <summary>
        /// Reads the plain namespace name, then the presence flag and, when it is set, the assembly
        /// name, matching the two WriteXmlElement calls per entry.
        /// </summary>
        string ReadXmlNamespaceElement(BinaryReader reader, out string assemblyName) {
            assemblyName = null;
            string name = ReadXmlNamespaceElement(reader);
            bool hasAssemblyName = reader.ReadBoolean();
            if(hasAssemblyName) {
                assemblyName = reader.ReadString();
            }
            return name;
        }

        string ReadXmlNamespaceElement(BinaryReader reader) {
            string name = reader.ReadString();
            if(name == STR_WrongName)
                return null;
            return name;
        }

        public void ReadMetaDataAssemblyContent(BinaryReader reader, out string[] friendAssemblyNames, out XmlNamespaces xmlNamespaces, out IElementCollection rootElements) {
            UpdateAccessInfo(DateTime.UtcNow.Ticks);
            friendAssemblyNames = ReadFriendAssemblies(reader);
            xmlNamespaces = ReadXmlNamespaces(reader);
            rootElements = ReadRootElements(reader);
        }

        /// <summary>
        /// Returns null when there is no file system, when the stored entry is absent or empty, or
        /// when the file system hands back something other than a MemoryStream.
        /// </summary>
        public BinaryReader GetReader() {
            UpdateAccessInfo(DateTime.UtcNow.Ticks);
            BinaryReader reader = null;
            if(_FileSystem == null)
                return reader;
            MemoryStream stream = _FileSystem.Read(CacheUtils.GetHashedFileName(STR_AssemblyStorageFileName)) as MemoryStream;
            if(stream == null || stream.Length == 0) {
                return reader;
            }
            reader = new BinaryReader(stream);
            return reader;
        }

        /// <summary>
        /// Reads in WriteInfo's order: path, Int64 size, then the time string, which makes
        /// DateTime.Parse throw if it does not parse.
        /// </summary>
        public AssemblyReferenceInfo ReadInfo(BinaryReader reader) {
            UpdateAccessInfo(DateTime.UtcNow.Ticks);
            AssemblyReferenceInfo info = new AssemblyReferenceInfo();
            info.Path = reader.ReadString();
            info.LastFileSize = reader.ReadInt64();
            string time = reader.ReadString();
            info.LastWriteTime = DateTime.Parse(time);
            return info;
        }

        /// <summary>
        /// All outputs stay null when nothing is stored; otherwise the reference info is read first
        /// and the other three parts follow in write order.
        /// </summary>
        public void ReadMetaDataAssembly(out AssemblyReferenceInfo info, out string[] friendAssemblyNames, out XmlNamespaces xmlNamespaces, out IElementCollection rootElements) {
            UpdateAccessInfo(DateTime.UtcNow.Ticks);
            info = null;
            friendAssemblyNames = null;
            xmlNamespaces = null;
            rootElements = null;

            BinaryReader reader = GetReader();
            if(reader == null)
                return;
            info = ReadInfo(reader);
            ReadMetaDataAssemblyContent(reader, out friendAssemblyNames, out xmlNamespaces, out rootElements);
        }

        public void Close() {
            UpdateAccessInfo(DateTime.UtcNow.Ticks);
            if(_FileSystem != null)
                _FileSystem.Close();
        }

        /// <summary>
        /// A null member list is written as an empty collection, so the stored entry then holds a
        /// zero count.
        /// </summary>
        public void WriteMembers(ICachedMemberType type, LiteMemberElementCollection membersList) {
            UpdateAccessInfo(DateTime.UtcNow.Ticks);
            if(_FileSystem == null || type == null)
                return;
            MemoryStream stream = new MemoryStream();
            BinaryWriter writer = new BinaryWriter(stream);
            IElementCollection rootElements = new IElementCollection();
            if(membersList != null)
                rootElements.AddRange(membersList);
            WriteRootElements(writer, rootElements);
            writer.Flush();
            stream.Seek(0, SeekOrigin.Begin);
            _FileSystem.Write(GetMemberStorageFileName(type), stream);
            stream.Close();
        }

        public void SaveMembers(ICachedMemberType type) {
            UpdateAccessInfo(DateTime.UtcNow.Ticks);
            if(_FileSystem == null || type == null)
                return;
            // If Members is not a LiteMemberElementCollection, the cast gives null and
            // WriteMembers stores an empty list under the type's name.
            WriteMembers(type,type.Members as LiteMemberElementCollection);
        }

        /// <summary>
        /// Returns IElementCollection.Empty when there is no file system, no type or no stored
        /// entry for the type's full name; closing the reader also closes the stream it wraps.
        /// </summary>
        public IElementCollection LoadMembers(ICachedMemberType type) {
            UpdateAccessInfo(DateTime.UtcNow.Ticks);
            if(_FileSystem == null || type == null)
                return IElementCollection.Empty;
            string fileName = GetMemberStorageFileName(type);
            Stream stream = _FileSystem.Read(fileName);
            if(stream == null)
                return IElementCollection.Empty;
            BinaryReader reader = new BinaryReader(stream);
            IElementCollection members = ReadRootElements(reader);
			reader.Close();
            return members;
        }

        /// <summary>
        /// UpdateAccessInfo runs first and already builds the file system from the old path when
        /// that path is non-empty, so the check below returns and the new path is taken only when
        /// the old one was empty.
        /// </summary>
        public void UpdateStoragePath(string file) {
            UpdateAccessInfo(DateTime.UtcNow.Ticks);
            if(string.IsNullOrEmpty(file) || _FileSystem != null) // _FileSystem is already initialized!!
                return;
            _AssemblyStoragePath = file;
            InitializeFileSystem();
        }

        /// <summary>
        /// Besides stamping the time, this recreates the file system after ReleaseUnusedData, so
        /// any later public call reopens the storage.
        /// </summary>
        public void UpdateAccessInfo(long time) {
            _LastAccessTime = time;
            if(_FileSystem == null)
                InitializeFileSystem();
        }

        /// <summary>
        /// False while no file system is open; otherwise true once the gap to the last access
        /// reaches ReleaseInterval, in either direction because of Math.Abs.
        /// </summary>
        public bool CanReleaseData(long time, object data) {
            if(_FileSystem == null)
                return false;
            long deltaTime = Math.Abs(time - _LastAccessTime);
            bool b = deltaTime >= AccessTimeInfoHelper.ReleaseInterval;
            return b;
        }

        /// <summary>
        /// Closes and drops the file system, which stays closed until the next call that runs
        /// UpdateAccessInfo.
        /// </summary>
        public void ReleaseUnusedData(object data) {
            if(_FileSystem != null) {
                _FileSystem.Close();
                _FileSystem = null;
            }
        }
    }
}
