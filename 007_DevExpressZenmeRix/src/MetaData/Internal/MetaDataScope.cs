/*
 * Represents one parsed assembly or module image and turns it into per-table row objects, filtered
 * by the chosen visibility options. A scope built from a path parses the file only when Load runs,
 * while a scope built from bytes parses in its constructor. Load creates one MetaDataTable per
 * table in the table stream, and LoadRows then loads rows or nulls them out. The filtered loads
 * also scan TypeRef and TypeDef names for InternalsVisibleTo and XmlnsDefinition attributes.
 * Friend names, xmlns mappings, invisible-name maps and constants are kept on the scope and reset
 * by ReloadIfModified, and open, close and unload events are reported to ScopeManager.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Common.Collections;

using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.Assemblies.Storage;
using DevExpress.ZenmeRix.MetaData.Internal.Info;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Internal.Signatures;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal
{
    using MetaData = DevExpress.ZenmeRix.AssemblyParser.MetaData;
    using FileInfo = System.IO.FileInfo;
    internal class MetaDataScope : LODObject, IMetaDataScope
    {
        /// <summary>
        /// Full names compared with TypeRef and TypeDef row names during filtered loading, to spot
        /// these two attributes.
        /// </summary>
        private static string _InternalsVisibilityAttributeName = "System.Runtime.CompilerServices.InternalsVisibleToAttribute";
        private static string _XmlDefinitionAttributeName = "System.Windows.Markup.XmlnsDefinitionAttribute";

        /// <summary>
        /// Kept free of duplicates and empty names by AddFriendAssemblyName, and exposed as a fresh
        /// array through FriendAssemblyNames.
        /// </summary>
        private List<string> _FriendAssembliesNames = new List<string>();
        private XmlNamespaces _XmlNamespaces = new XmlNamespaces();
        /// <summary>
        /// Null for scopes built from bytes, which makes Load skip file reading and makes
        /// ReloadIfModified return false.
        /// </summary>
        private string m_Location;
        /// <summary>
        /// Timestamp and size taken in the constructor and again after each reload;
        /// ReloadIfModified compares the file on disk against them.
        /// </summary>
        private DateTime m_LastWriteTime;
        private long m_FileSize;
        /// <summary>
        /// Becomes Open only after Load has parsed metadata and loaded rows; Load re-reads the file
        /// only while the state is Closed.
        /// </summary>
        private ScopeState m_State;
        /// <summary>
        /// Indexed by table id. Each table's Rows are indexed by rid minus one and may hold nulls
        /// for rows dropped by visibility filtering.
        /// </summary>
        private MetaDataTable[] m_Tables;
        private AssemblyInfo         m_Assembly;
        private ModuleInfo           m_Module;

        /// <summary>
        /// Keyed by row id, created lazily by the InvisibleTypeNames and InvisibleMemberNames
        /// properties, and set back to null on a released close or on Reload.
        /// </summary>
        private Dictionary<uint, string> _InvisibleTypeNames;
        private Dictionary<uint, string> _InvisibleMemberNames;

        private IAssemblyResolver m_AssemblyResolver;
        /// <summary>
        /// Set from the table stream by GetMetaData; Load uses them to choose rid 1 or rid 0 for
        /// the assembly and module tokens.
        /// </summary>
        private bool _HasAssembly;
        private bool _HasModule;
        private MetaData _MetaData;
        private bool _IsAssemblyReferencesLoaded;
        private bool _LoadInternalMembers;
        private bool _LoadPrivateMembers;
        private bool _LoadMethodBodies;
        /// <summary>
        /// Set by the bytes constructor or when TypeRefsLoad finds an InternalsVisibleTo reference.
        /// When it is true, the no-internals load keeps internal rows and drops only private ones.
        /// </summary>
        private bool _HasInternalVisibilityAttribute;
        /// <summary>
        /// Holds TypeRef row ids, not full tokens, of InternalsVisibleToAttribute references, and
        /// is filled only by TypeRefsLoad.
        /// </summary>
        private List<uint> _RowInternalsVisibleNumbers = new List<uint>();
        /// <summary>
        /// TypeRef or TypeDef tokens named XmlnsDefinitionAttribute; _XmlnsAttributeRefsOrDefs holds
        /// the MemberRef or MethodDef tokens of their members.
        /// </summary>
        private List<uint> _RowXmlNamespacesNumbers = new List<uint>();
        private List<uint> _XmlnsAttributeRefsOrDefs = new List<uint>();
        /// <summary>
        /// Rids accepted by AddInternalsVisibleNumberRow because their parent is a recorded
        /// InternalsVisibleTo TypeRef; IsInternalVisibileToAttribute queries this list.
        /// </summary>
        private List<uint> _RowInternalsVisibleNumbersFromMemberRef = new List<uint>();
        /// <summary>
        /// ReloadIfModified replaces this object rather than clearing it.
        /// </summary>
        private ElementConstantIndex _ElementConstantIndex = new ElementConstantIndex();

        private enum ScopeState
        {
            Closed = 0,
            Open = 1
        }

        private delegate void SyncDelegate();

        public MetaDataScope(string location, IAssemblyResolver assemblyResolver) : this(location, assemblyResolver, ScopeOptions.None)
        {
        }

        /// <summary>
        /// Records only the path, the file's timestamp and size, the options and the resolver;
        /// parsing waits until Load runs. FileInfo.Length throws if the file does not exist, so the
        /// path must already name an existing file.
        /// </summary>
        public MetaDataScope(string location, IAssemblyResolver assemblyResolver, ScopeOptions options)
        {
            LoadScopeOptions(options);
            m_Location = location;
            FileInfo file = new FileInfo(m_Location);
            m_LastWriteTime = file.LastWriteTime;
            m_FileSize = file.Length;
            SetAssemblyResolver(assemblyResolver);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public MetaDataScope(byte[] bytes, IAssemblyResolver assemblyResolver, ScopeOptions options, bool hasInternalVisibilityAttr)
        {
            LoadScopeOptions(options);
            // LoadMethodsOption is a static flag, so its previous value is saved here and restored
            // in finally even if parsing throws.
            bool oldValue = LoadMethodsOption.Load;
            try
            {
                LoadMethodsOption.Load = LoadMethodBodies;
                _MetaData = GetMetaData(bytes);
                _HasInternalVisibilityAttribute = hasInternalVisibilityAttr;
                // With no location set, Load skips file reading and builds the tables from the
                // metadata parsed just above.
                DemandLoad();
                SetAssemblyResolver(assemblyResolver);
            }
            finally
            {
                LoadMethodsOption.Load = oldValue;
            }
        }

        /// <summary>
        /// Only parses the bytes: all options stay off, no resolver is set and no tables are built.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public MetaDataScope(byte[] bytes)
        {
            _MetaData = GetMetaData(bytes);
        }

        /// <summary>
        /// Each flag is decoded with a bitmask test. For example, LoadInternalElements |
        /// LoadMethodBodies sets _LoadInternalMembers and _LoadMethodBodies and leaves the other
        /// two false.
        /// </summary>
        void LoadScopeOptions(ScopeOptions options)
        {
            _IsAssemblyReferencesLoaded = (options & ScopeOptions.LoadAssemblyReferences) == ScopeOptions.LoadAssemblyReferences;
            _LoadInternalMembers = (options & ScopeOptions.LoadInternalElements) == ScopeOptions.LoadInternalElements;
            _LoadPrivateMembers = (options & ScopeOptions.LoadPrivateElements) == ScopeOptions.LoadPrivateElements;
            _LoadMethodBodies = (options & ScopeOptions.LoadMethodBodies) == ScopeOptions.LoadMethodBodies;
        }

        MetaData GetMetaData(byte[] fileData)
        {
            // Null or empty input yields null metadata and leaves _HasAssembly and _HasModule
            // unchanged.
            if (fileData == null || fileData.Length == 0)
                return null;
            MetaData data = MetaData.FromBytes(fileData);
            _HasAssembly = data.TableStream.HasAssembly;
            _HasModule = data.TableStream.HasModule;
            return data;
        }

        /// <summary>
        /// Tables are loaded in index order. Table 1 (TypeRef) is therefore scanned before the
        /// visibility tables 2, 4, 6, 20 and 23, and can set _HasInternalVisibilityAttribute in
        /// time for their filtering.
        /// </summary>
        void LoadRows(MetaData mInfo)
        {
            if (mInfo == null)
                return;
            int count = m_Tables.Length;
            for (int tableIndex = 0; tableIndex < count; tableIndex++)
            {
                MetaDataTable table = m_Tables[tableIndex];
                LoadRows(table);
            }
        }

        public void AddFriendAssemblyName(string name)
        {
            if (string.IsNullOrEmpty(name) || _FriendAssembliesNames.Contains(name))
                return;
            _FriendAssembliesNames.Add(name);
        }

        public void AddXmlNamespace(string xmlNamespaceName, string namespaceName, string assemblyName)
        {
            if (string.IsNullOrEmpty(xmlNamespaceName) || string.IsNullOrEmpty(namespaceName))
            {
                return;
            }

            _XmlNamespaces.Add(xmlNamespaceName, namespaceName, assemblyName);
        }

        public string[] FriendAssemblyNames
        {
            get { return _FriendAssembliesNames.ToArray(); }
        }

        public XmlNamespaces XmlNamespaces
        {
            get { return _XmlNamespaces; }
        }

        /// <summary>
        /// Looks up by row id; the string overload below scans every stored value instead.
        /// </summary>
        internal bool IsInvisibleType(uint rid)
        {
            return InvisibleTypeNames.ContainsKey(rid);
        }

        public bool IsInvisibleType(string name)
        {
            return InvisibleTypeNames.ContainsValue(name);
        }

        internal bool IsInvisibleMember(uint rid)
        {
            return InvisibleMemberNames.ContainsKey(rid);
        }

        internal string GetAttributeNameFromInvisibleType(uint typeToken)
        {
            if (!InvisibleTypeNames.ContainsKey(typeToken))
            {
                return null;
            }
            return InvisibleTypeNames[typeToken];
        }

        /// <summary>
        /// Overwrites any earlier name stored for the same id.
        /// </summary>
        internal void AddInvisibleType(uint id, string fullName)
        {
            InvisibleTypeNames[id] = fullName;
        }

        internal string GetAttributeNameFromInvisibleMember(uint token)
        {
            int tableType;
            uint rowId;

            // Splits the coded token into a table and a row; only rows of table 2 (TypeDef) are
            // looked up.
            TableStream.GetRefTableProps(token, 66u, out tableType, out rowId);
            if (tableType != 2)
                return null;
            if (!InvisibleMemberNames.ContainsKey(rowId))
                return null;
            return InvisibleMemberNames[rowId];
        }

        /// <summary>
        /// A member whose parent was not registered with AddInvisibleType is still marked
        /// invisible, but under a null name, so a name lookup for it yields null.
        /// </summary>
        internal void AddInvisibleMember(uint id, uint parentId)
        {
            if (InvisibleTypeNames.ContainsKey(parentId))
            {
                string parentName = InvisibleTypeNames[parentId];
                InvisibleMemberNames[id] = parentName;
            }
            else
            {
                InvisibleMemberNames[id] = null;
            }
        }

        /// <summary>
        /// With internal and private both on, every row is loaded. With internal on only, the
        /// visibility tables drop private rows. With internal off, TypeRefs are scanned and the
        /// visibility tables drop internal rows, or only private rows when an InternalsVisibleTo
        /// reference exists; the private flag is then ignored.
        /// </summary>
        void LoadRows(MetaDataTable table)
        {
            if (_LoadInternalMembers)
            {
                if (_LoadPrivateMembers)
                {
                    FullRowsLoad(table);
                }
                else
                {
                    LoadWithoutPrivates(table);
                }
            }
            else
            {
                LoadWithoutInternalVisibilities(table);
            }
        }

        void LoadWithoutPrivates(MetaDataTable table)
        {
            int tableIndex = table.ID;
            switch (tableIndex)
            {
                case 2:  //typeDef
                case 6:  //method
                case 23: //property
                case 20: //event
                case 4:  //field
                    LoadWithoutPrivateVisibilities(table);
                    break;
                default:
                    FullRowsLoad(table);
                    break;
            }
        }

        void LoadWithoutInternalVisibilities(MetaDataTable table)
        {
            int tableIndex = table.ID;
            // TypeRef rows are always loaded in full on this path, and they are where the
            // attribute references are found.
            if (tableIndex == 1)
            {
                TypeRefsLoad(table);
                return;
            }
            switch (tableIndex)
            {
                case 2:  //typeDef
                case 6:  //method
                case 23: //property
                case 20: //event
                case 4:  //field
                    // Friend assemblies can see internals, so when InternalsVisibleTo is present
                    // only private rows are removed.
                    if (!_HasInternalVisibilityAttribute)
                    {
                        LoadTableWithoutInternalVisiblity(table);
                    }
                    else
                    {
                        LoadWithoutPrivateVisibilities(table);
                    }
                    break;
                default:
                    FullRowsLoad(table);
                    break;
            }
        }

        /// <summary>
        /// Rows that the row itself rejects become null in the table's array, so lookups such as
        /// FindRowByToken can return null for them. Kept TypeDef rows are checked for
        /// XmlnsDefinitionAttribute.
        /// </summary>
        void LoadWithoutPrivateVisibilities(MetaDataTable table)
        {
            MetaDataTableRow[] rows = table.Rows;
            int rowsCount = rows.Length;
            int tableId = table.ID;
            for (int rowIndex = 0; rowIndex < rowsCount; rowIndex++)
            {
                IVisibilityRow visRow = rows[rowIndex] as IVisibilityRow;
                if (!visRow.LoadWithoutPrivateData())
                {
                    rows[rowIndex] = null;
                    continue;
                }
                ProcessTypeDef(tableId, visRow);
            }
        }

        /// <summary>
        /// Works the same as LoadWithoutPrivateVisibilities, except that LoadWithoutInternalData
        /// decides which rows are dropped.
        /// </summary>
        void LoadTableWithoutInternalVisiblity(MetaDataTable table)
        {
            MetaDataTableRow[] rows = table.Rows;
            int rowsCount = rows.Length;
            int tableId = table.ID;
            for (int rowIndex = 0; rowIndex < rowsCount; rowIndex++)
            {
                IVisibilityRow visRow = rows[rowIndex] as IVisibilityRow;
                if(!visRow.LoadWithoutInternalData())
                {
                    rows[rowIndex] = null;
                    continue;
                }
                ProcessTypeDef(tableId, visRow);
            }
        }

        /// <summary>
        /// Records the token of a TypeDef named XmlnsDefinitionAttribute, so an attribute defined
        /// in this same assembly is also recognised; rows from other tables are ignored.
        /// </summary>
        void ProcessTypeDef(int tableId, IVisibilityRow visRow)
        {
            if (tableId != 2)
                return;
            MetaDataTypeDefRow typedefRow = visRow as MetaDataTypeDefRow;
            if (typedefRow == null)
            {
                return;
            }
            string fullName = typedefRow.Name;

            if (fullName == _XmlDefinitionAttributeName)
                _RowXmlNamespacesNumbers.Add(typedefRow.Token);
        }

        /// <summary>
        /// Ignores rids whose parent TypeRef rid was not recorded by TypeRefsLoad, so only members
        /// of InternalsVisibleTo references are tracked.
        /// </summary>
        public void AddInternalsVisibleNumberRow(uint typeRefRid, uint rid)
        {
            if (!_RowInternalsVisibleNumbers.Contains((uint)typeRefRid))
            {
                return;
            }
            _RowInternalsVisibleNumbersFromMemberRef.Add(rid);
        }

        /// <summary>
        /// Compares full tokens, unlike AddInternalsVisibleNumberRow, which compares TypeRef rids.
        /// Both TypeRef tokens (from TypeRefsLoad) and TypeDef tokens (from ProcessTypeDef)
        /// qualify.
        /// </summary>
        public void AddXmlNamespaceNumberRow(uint typeToken, uint token)
        {
            if (!_RowXmlNamespacesNumbers.Contains(typeToken))
            {
                return;
            }
            _XmlnsAttributeRefsOrDefs.Add(token);
        }

        public bool IsInternalVisibileToAttribute(uint rid)
        {
            return _RowInternalsVisibleNumbersFromMemberRef.Contains(rid);
        }

        public bool IsXmlnsDefinitionAttribute(uint token)
        {
            return _XmlnsAttributeRefsOrDefs.Contains(token);
        }

        /// <summary>
        /// Records InternalsVisibleTo matches by row id and XmlnsDefinition matches by token;
        /// several TypeRefs with the same name each add an entry.
        /// </summary>
        void TypeRefsLoad(MetaDataTable table)
        {
            MetaDataTableRow[] rows = table.Rows;
            int rowsCount = rows.Length;
            for (uint pos = 0; pos < rowsCount; pos++)
            {
                MetaDataTypeRefRow row = rows[pos] as MetaDataTypeRefRow;
                row.LoadData();
                string fullName = row.Name;
                if (fullName == _InternalsVisibilityAttributeName)
                {
                    _RowInternalsVisibleNumbers.Add((uint)row.ID);
                    if (!_HasInternalVisibilityAttribute)
                        _HasInternalVisibilityAttribute = true;
                }
                else if (fullName == _XmlDefinitionAttributeName)
                {
                    _RowXmlNamespacesNumbers.Add(row.Token);
                }
            }
        }

        /// <summary>
        /// Loads every row, with no filtering and no attribute scanning.
        /// </summary>
        void FullRowsLoad(MetaDataTable table)
        {
            MetaDataTableRow[] rows = table.Rows;
            int rowsCount = rows.Length;
            for (int rowIndex = 0; rowIndex < rowsCount; rowIndex++)
            {
                MetaDataTableRow row = rows[rowIndex];
                row.LoadData();
            }
        }

        /// <summary>
        /// MarkUnloaded runs even when the scope is already closed, but ScopeManager is notified
        /// only on an Open to Closed change. Without release, the tables, maps and parsed metadata
        /// stay in memory.
        /// </summary>
        void SyncClose(bool release)
        {
            MarkUnloaded();
            if (m_State != ScopeState.Open)
            {
                return;
            }
            m_State = ScopeState.Closed;
            if (release)
            {
                m_Tables = null;

                _InvisibleTypeNames = null;
                _InvisibleMemberNames = null;

                m_Assembly = null;
                m_Module = null;

                _MetaData = null;
                // These are static calls, so the state they clear is not limited to this scope.
                VoidElement.Clear();
                PrimitiveTypeElement.Clear();
                ArrayTypeElement.Clear();
                ObjectTypeElement.Clear();
                StringTypeElement.Clear();
                SZArrayTypeElement.Clear();
                TypedByRefElement.Clear();
            }

            ScopeManager.OnScopeClosed(this);
        }

        /// <summary>
        /// Stream.Read may return fewer bytes than requested, so it loops until the buffer is full,
        /// and a zero-byte read before that throws. Example: a 1000-byte file read as 600 and then
        /// 400 ends with offset 1000.
        /// </summary>
        byte[] ReadLocation()
        {
            FileStream f = new FileStream(m_Location, FileMode.Open, FileAccess.Read, FileShare.Read);
            using (f)
            {
                int offset = 0;
                int bytesToRead = (int)f.Length;
                byte[] buffer = new byte[bytesToRead];
                while (bytesToRead > 0)
                {
                    var k = f.Read(buffer, offset, bytesToRead);
                    if (k <= 0)
                    {
                        throw new EndOfStreamException(string.Format("End of stream reached with {0} bytes left to read", bytesToRead));
                    }
                    offset += k;
                    bytesToRead -= k;
                }
                return buffer;
            }
        }

        /// <summary>
        /// A null resolver falls back to DefaultAssemblyResolver, so m_AssemblyResolver is non-null
        /// after this call.
        /// </summary>
        void SetAssemblyResolver(IAssemblyResolver assemblyResolver)
        {
            m_AssemblyResolver = assemblyResolver;
            if (m_AssemblyResolver == null)
                m_AssemblyResolver = new DefaultAssemblyResolver();
        }

        /// <summary>
        /// Runs under the scope lock and re-reads the file only while Closed with a path set;
        /// otherwise it reuses _MetaData. It builds each table with its row objects, filters them
        /// through LoadRows, marks the scope Open and notifies ScopeManager, then wraps the
        /// Assembly and Module rows.
        /// </summary>
        protected override void Load()
        {
            lock (this)
            {
                if (m_State == ScopeState.Closed && !string.IsNullOrEmpty(m_Location))
                {
                    var bytes = ReadLocation();
                    // GetMetaData already reads the tables, so the method-body flag must be set here.
                    bool oldValue = LoadMethodsOption.Load;
                    LoadMethodsOption.Load = LoadMethodBodies;
                    try { _MetaData = GetMetaData(bytes); }
                    finally { LoadMethodsOption.Load = oldValue; }
                    DevExpress.ZenmeRix.Diagnostics.MetaData.Log.SendMsg("MetaData read: '{0}'", m_Location);
                }
                TableRowsInfo rows = _MetaData.TableStream.MetaDataInfo;
                int count;
                count = rows.Count;
                m_Tables = new MetaDataTable[count];
                for (int i = 0; i < count; i++)
                {
                    TableInfo table = rows[i];
                    int tableRows = (int)table.RowsCount;
                    m_Tables[i] = new MetaDataTable(this, i, tableRows);
                }
                if (_MetaData != null)
                {
                    LoadRows(_MetaData);
                    m_State = ScopeState.Open;
                    ScopeManager.OnScopeOpened(this);
                }

                uint token;
                // 0x20000000 is the Assembly table's token type. With no Assembly row the rid is
                // 0, the token is nil and m_Assembly stays null, as for a module-only image.
                if (_HasAssembly)
                {
                    token = MetaDataToken.TokenFromRid(1, 0x20000000u);
                }
                else
                {
                    token = MetaDataToken.TokenFromRid(0, 0x20000000u);
                }
                if (!MetaDataToken.IsNilToken(token))
                {
                    m_Assembly = new AssemblyInfo(this, token);
                }

                uint mdtoken;
                // The Module table is table 0, so rid 1 gives token 0x00000001; an image with no
                // module row leaves m_Module null.
                if (_HasModule)
                {
                    mdtoken = MetaDataToken.TokenFromRid(1, 0u);
                }
                else
                {
                    mdtoken = MetaDataToken.TokenFromRid(0, 0u);
                }
                if (!MetaDataToken.IsNilToken(mdtoken))
                {
                    m_Module = new ModuleInfo(this, mdtoken, m_Assembly);
                }
            }

        }

        /// <summary>
        /// Recursion follows only references that are not yet resolved, and m_Module must be
        /// non-null whenever reference loading is on.
        /// </summary>
        public void ForceLoad()
        {
            if (m_State != ScopeState.Open)
            {
                DemandLoad();
            }
            if (_IsAssemblyReferencesLoaded)
            {
                foreach (AssemblyReferenceInfo reference in m_Module.AssemblyReferences)
                {
                    if (!reference.Resolved)
                    {
                        AssemblyInfo assembly = reference.Resolve();
                        if (assembly != null)
                            assembly.Scope.ForceLoad();
                    }
                }
            }
        }

        protected override void OnLoaded()
        {
            ScopeManager.OnScopeLoaded(this);
        }

        internal IAssemblyInfo ResolveAssembly(string name, bool partial)
        {
            // Only the reference-loading and internal options are passed on; the private-member
            // and method-body options are not.
            ScopeOptions options = ScopeOptions.None;
            if (this.IsAssemblyReferencesLoaded)
            {
                options = ScopeOptions.LoadAssemblyReferences;
            }
            if (this.LoadInternalMembers)
            {
                options |= ScopeOptions.LoadInternalElements;
            }
            if (partial)
            {
                return m_AssemblyResolver.ResolvePartial(name, options);
            }
            else
            {
                return m_AssemblyResolver.Resolve(name, options);
            }
        }

        internal AssemblyInfo Assembly
        {
            get
            {
                DemandLoad();
                return m_Assembly;
            }
        }

        internal ModuleInfo Module
        {
            get
            {
                DemandLoad();
                return m_Module;
            }
        }

        public MetaDataTable[] Tables
        {
            get
            {
                DemandLoad();
                return m_Tables;
            }
        }

        /// <summary>
        /// The top byte is the table id and the low bits the 1-based rid. For example, 0x02000005
        /// selects table 2 and returns Rows[4], which is null if filtering dropped that row.
        /// Reading Tables calls DemandLoad before m_Tables is used.
        /// </summary>
        public MetaDataTableRow FindRowByToken(uint token)
        {
            int tableId = (int)(MetaDataToken.TypeFromToken(token) >> 24);
            if (tableId < 0 || tableId >= this.Tables.Length)
                throw new ArgumentException("Token does not contain a valid table ID.", "token");

            MetaDataTable table = m_Tables[tableId];
            int rowId = (int)MetaDataToken.RidFromToken(token);
            if (rowId == 0)
            {
                throw new ArgumentException("Token is nil", "token");
            }
            if (rowId > table.Rows.Length)
            {
                throw new ArgumentException("Token does not contain a valid row ID.", "token");
            }
            return table.Rows[rowId - 1];
        }

        public MetaDataTable GetTable(MetaDataTableType type)
        {
            // Casts the enum straight to a table index, so the enum values must match the table
            // ids.
            return Tables[(int)type];
        }

        /// <summary>
        /// A matching own-assembly name ends the search there, even if the type is missing.
        /// Otherwise references are searched only when reference loading is on or the name is
        /// mscorlib, and the first same-named reference that resolves decides the result.
        /// </summary>
        public TypeInfo SearchForType(string typeName, string assemblyName)
        {
            if (this.Assembly != null && this.Assembly.Name == assemblyName)
            {
                return this.Assembly.GetType(typeName);
            }
            if (_IsAssemblyReferencesLoaded || assemblyName == "mscorlib")
            {
                AssemblyReferenceInfo[] references = this.Module.AssemblyReferences;
                for (int index = 0; index < references.Length; index++)
                {
                    if (references[index].Name == assemblyName)
                    {
                        AssemblyInfo assembly = references[index].Resolve();
                        if (assembly != null)
                        {
                            return assembly.GetType(typeName);
                        }
                    }
                }
            }
            return null;
        }

        /// <summary>
        /// Searches the own assembly first and then, with reference loading on, each resolvable
        /// reference in order; the first non-null match wins. A scope without an assembly returns
        /// null at once.
        /// </summary>
        public TypeInfo SearchForType(string typeName)
        {
            if (this.Assembly == null)
                return null;
            TypeInfo type = this.Assembly.GetType(typeName);
            if (type != null)
            {
                return type;
            }
            if (_IsAssemblyReferencesLoaded)
            {
                AssemblyReferenceInfo[] references = this.Module.AssemblyReferences;
                foreach (AssemblyReferenceInfo reference in references)
                {
                    if (reference == null)
                        continue;
                    var ass = reference.Resolve();
                    if (ass == null)
                        continue;
                    type = ass.GetType(typeName);
                    if (type != null)
                        return type;
                }
            }
            return null;
        }

        #region IMetaDataScope Members

        IMetaDataTable IMetaDataScope.GetTable(MetaDataTableType type)
        {
            return this.GetTable(type);
        }

        /// <summary>
        /// Closes without release, then drops the tables and info objects. _MetaData is kept, and
        /// for file scopes Load re-reads the file because the state is now Closed.
        /// </summary>
        public void Reload()
        {
            Close();
            m_Tables = null;

            _InvisibleTypeNames = null;
            _InvisibleMemberNames = null;

            this.m_Assembly = null;
            this.m_Module = null;
            ScopeManager.OnScopeUnloaded(this);
        }
        public bool ReloadIfModified()
        {
            if (m_Location == null)
                return false;
            FileInfo file = new FileInfo(m_Location);
            // Timestamps are compared by their string forms together with the file size; a
            // difference in either one triggers the reload.
            if (m_LastWriteTime.ToString() == file.LastWriteTime.ToString() &&
                m_FileSize == file.Length)
            {
                return false;
            }
            else
            {
                // These collections are filled during loading and by callers, so they are reset
                // first; otherwise the new load would add to entries left from the old file.
                _RowInternalsVisibleNumbers.Clear();
                _RowXmlNamespacesNumbers.Clear();
                _XmlnsAttributeRefsOrDefs.Clear();
                _RowInternalsVisibleNumbersFromMemberRef.Clear();
                _FriendAssembliesNames.Clear();
                _HasInternalVisibilityAttribute = false;
                _XmlNamespaces.Clear();
                _ElementConstantIndex = new ElementConstantIndex();
                Reload();
                // Values come from the FileInfo read before reloading.
                m_LastWriteTime = file.LastWriteTime;
                m_FileSize = file.Length;
                return true;
            }
        }
        public void Close()
        {
            Close(false);
        }

        public void Close(bool release)
        {
            lock (this)
            {
                SyncClose(release);
            }
        }

        /// <summary>
        /// Created on first use, since a released close and Reload set the backing field to null.
        /// </summary>
        private Dictionary<uint, string> InvisibleTypeNames
        {
            get
            {
                if (_InvisibleTypeNames == null)
                {
                    _InvisibleTypeNames = new Dictionary<uint, string>();
                }
                return _InvisibleTypeNames;
            }
        }

        private Dictionary<uint, string> InvisibleMemberNames
        {
            get
            {
                if (_InvisibleMemberNames == null)
                {
                    _InvisibleMemberNames = new Dictionary<uint, string>();
                }
                return _InvisibleMemberNames;
            }
        }

        ITypeInfo IMetaDataScope.FindType(string typeName, string assemblyName)
        {
            return this.SearchForType(typeName, assemblyName);
        }

        ITypeInfo IMetaDataScope.FindType(string typeName)
        {
            return this.SearchForType(typeName);
        }

        #region IMetaDataScope Members

        public string Location
        {
            get { return m_Location; }
        }

        #endregion

        #region IMetaDataScope Members

        public int TotalMemory
        {
            get { return this.GetTotalMemory(); }
        }

        #endregion

        #region IMetaDataScope Members

        IAssemblyInfo IMetaDataScope.Assembly
        {
            get { DemandLoad(); return m_Assembly; }
        }

        IModuleInfo IMetaDataScope.Module
        {
            get { DemandLoad(); return m_Module; }
        }

        IMetaDataTable[] IMetaDataScope.Tables
        {
            get { DemandLoad(); return m_Tables; }
        }

        #endregion

        public MetaData MetaData
        {
            get { return _MetaData; }
        }

        /// <summary>
        /// Changing an option affects only later loads and searches; rows already loaded are not
        /// filtered again.
        /// </summary>
        public bool IsAssemblyReferencesLoaded
        {
            get { return _IsAssemblyReferencesLoaded; }
            set { _IsAssemblyReferencesLoaded = value; }
        }

        public bool LoadInternalMembers
        {
            get { return _LoadInternalMembers; }
            set { _LoadInternalMembers = value; }
        }

        public bool LoadPrivateMembers
        {
            get { return _LoadPrivateMembers; }
            set { _LoadPrivateMembers = value; }
        }

        public bool HasInternalVisibilityAttribute
        {
            get { return _HasInternalVisibilityAttribute; }
        }

        public bool LoadMethodBodies
        {
            get { return _LoadMethodBodies; }
        }

        /// <summary>
        /// The first value stored for a rid wins, and later calls for the same rid are ignored.
        /// </summary>
        public void AddConstField(int rid, object value)
        {
            _ElementConstantIndex.AddConstantField(rid, value);
        }

        public object GetConstFieldValue(int rid)
        {
            return _ElementConstantIndex.GetConstFieldValue(rid);
        }

        #endregion
    }

    /// <summary>
    /// A rid with no entry and a rid stored with a null value both yield null from
    /// GetConstFieldValue.
    /// </summary>
    internal class ElementConstantIndex
    {
        Dictionary<int, object> _Fields = new Dictionary<int, object>();

        public ElementConstantIndex()
        { 
        }

        public void AddConstantField(int rid, object value)
        {
            if (_Fields.ContainsKey(rid))
            {
                return;
            }
            _Fields.Add(rid, value);
        }
        
        public object GetConstFieldValue(int rid)
        {
            object value;
            if (_Fields.TryGetValue(rid, out value))
            {
                return value;
            }
            return null;
        }
    }

    /// <summary>
    /// Every writer shown sets this flag from a scope's LoadMethodBodies and restores the previous
    /// value in a finally block.
    /// </summary>
    static class LoadMethodsOption
    {
        internal static bool Load;
    }
}
