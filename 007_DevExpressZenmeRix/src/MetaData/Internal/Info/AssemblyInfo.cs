using System;
using System.ComponentModel;
using System.Configuration.Assemblies;
using System.Diagnostics;
using System.Globalization;
using System.Text;
using System.Reflection;
using System.Collections;
using System.Collections.Generic;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;

namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	internal class AssemblyInfo : RowBasedInfo, IAssemblyInfo {
		private MetaDataAssemblyRow m_Row;
		private CultureInfo m_Culture;
		private FileInfo[] m_Files;
		private String m_FullName;
		private ManifestResourceInfo[] m_ManifestResources;
		private ModuleInfo[] m_Modules;
		private TypeInfo[] m_ExportedTypes;
		public AssemblyInfo(MetaDataScope scope, UInt32 token) : base(scope, token) {
			m_Row = (MetaDataAssemblyRow)Scope.FindRowByToken(Token);
			m_Row.ParentInfo = this;
		}
		private void LoadCulture() {
			if (m_Row.Culture == null) {
				m_Culture = new CultureInfo(String.Empty);
				return;
			}
			m_Culture = new CultureInfo(m_Row.Culture);
		}
		private void LoadFiles() {
			UInt32[] table = m_Row.Files;
			Int32 length = table.Length;
			m_Files = new FileInfo[length];
			for (Int32 i = 0; i < length; i++) {
				m_Files[i] = new FileInfo(Scope, table[i], this);
			}
		}
		private void LoadFullName() {
			m_FullName = String.Format("{0}, Version={1}, Culture={2}, PublicKeyToken={3}", m_Row.Name, m_Row.Version, FormatUtilities.FormatCulture(Culture), FormatUtilities.FormatPublicKeyToken(m_Row.PublicKeyToken));
		}
		private void LoadManifestResources() {
			UInt32[] table = m_Row.ManifestResources;
			Int32 length = table.Length;
			m_ManifestResources = new ManifestResourceInfo[length];
			for (Int32 i = 0; i < length; i++) {
				m_ManifestResources[i] = new ManifestResourceInfo(Scope, table[i], this);
			}
		}
		private void LoadModules() {
			ArrayList list = MemoryHelper.RequestArrayList();
			try {
				list.Add(Scope.Module);
				for (Int32 i = 0, length = Files.Length; i < length; i++) {
					if (m_Files[i].IsMetaData) {
						ModuleInfo module = (ModuleInfo)m_Files[i].Resolve();
						list.Add(module.Clone(this));
					}
				}
				m_Modules = new ModuleInfo[list.Count];
				list.CopyTo(m_Modules);
			}
			finally {
				MemoryHelper.ReleaseArrayList(list);
			}
		}
		/// <summary>
		/// Checks to see if the ExportedTypeRow has a matching TypeDef in the specified file and if so
		/// add the TypeInfo to the specified list.
		/// </summary>
		public void AddExportedTypeIfNeeded(MetaDataExportedTypeRow row, List<TypeInfo> types) {
			if (row == null || types == null) return;

			// This is the index of the file containing the type
			uint implementationIndex = row.GetFile();

			// This is the fully qualified name for the type in question
			string fullName = row.GetFullName();

			// Get index of the implementation in the base zero array of file references
			uint offset = MetaDataToken.RidFromToken(implementationIndex) - 1;

			// Check to make sure there are actually files in the list
			if (offset >= Files.Length) return;

			// Get the file where the type is located (it may contain other metadata)
			FileInfo file = Files[offset];

			// Get the module where the type is located (files and modules have same name)
			ModuleInfo module = this.GetModule(file.Name);

			// Make sure a module was found
			if (module == null) return;

			// Get the index of the implementation in the base zero array of exported types.
			uint typeNameIndex = MetaDataToken.RidFromToken(row.TypeDef) - 1;

			// Get the exported type
			TypeInfo type = module.Types[typeNameIndex];

			// If no type is found there is nothing to add
			if (type == null) return;

			// Compare the fully qualified name with the name on the exported type, if true the search is over
			if (type.FullName == fullName) {
				types.Add(type);
				return;
			}

			// Otherwise look for a nested type
			string[] names = fullName.Split(new Char[] {'+'});
			UInt32 nestedToken = MetaDataToken.GetNilToken(MetaDataTokenType.TypeDef);
			MetaDataToken.GetNilToken(MetaDataTokenType.TypeDef);
			for (int i = 0; i < names.Length; i++) {
				if (MetaDataToken.IsNilToken(nestedToken)) {
					nestedToken = MetaDataToken.GetNilToken(MetaDataTokenType.TypeDef);
					break;
				}
			}
			if (MetaDataToken.IsNilToken(nestedToken)) return;
			TypeInfo nestedType = module.Types[MetaDataToken.RidFromToken(nestedToken) - 1];

			if (nestedType == null) return;
			types.Add(nestedType);
		}

		/// <summary>
		/// Give an ordered array of exported type definitions return the TypeInfo objects (in the same array order)
		/// of the described type if available.
		/// </summary>
		public TypeInfo[] GetExportedTypes(MetaDataTableRow[] exportedRows) {
			List<TypeInfo> ret = new List<TypeInfo>();
			if (exportedRows != null && exportedRows.Length > 0) {
				for (int i = 0; i < exportedRows.Length; i++) {
					AddExportedTypeIfNeeded(exportedRows[i] as MetaDataExportedTypeRow, ret);
				}
			}
			return ret.ToArray();
		}
		public TypeInfo[] GetExportedTypes(UInt32[] exportedTypes) {
			List<TypeInfo> ret = new List<TypeInfo>();
			if (exportedTypes != null && exportedTypes.Length > 0) {
				for (int i = 0; i < exportedTypes.Length; i++) {
					MetaDataExportedTypeRow exportedRow = (MetaDataExportedTypeRow)Scope.FindRowByToken(exportedTypes[i]);
					AddExportedTypeIfNeeded(exportedRow, ret);
				}
			}
			return ret.ToArray();
			
		}
		private void LoadExportedTypes() {
			m_ExportedTypes = GetExportedTypes(m_Row.ExportedTypes);
		}
		private ITypeInfo[] GetFullExportedTypes() {
			ArrayList list = MemoryHelper.RequestArrayList();
			try {
				list.AddRange(GetExportedTypes());
				list.AddRange(Scope.Module.GetTypes());
				return (ITypeInfo[])list.ToArray(typeof(ITypeInfo));
			}
			finally {
				MemoryHelper.ReleaseArrayList(list);
			}
		}
		internal TypeInfo FindType(TypePredicate predicate) {
			foreach (ModuleInfo module in Modules) {
				TypeInfo type = module.FindType(predicate);
				if (type != null) {
					return type;
				}
			}
			return null;
		}
		internal TypeInfo[] FindAllTypes(TypePredicate predicate) {
			ArrayList list = MemoryHelper.RequestArrayList();
			try {
				foreach (ModuleInfo module in Modules) {
					list.AddRange(module.FindAllTypes(predicate));
				}
				return (TypeInfo[])list.ToArray(typeof(TypeInfo));
			}
			finally {
				MemoryHelper.ReleaseArrayList(list);
			}
		}
		internal TypeInfo FindLastType(TypePredicate predicate) {
			ModuleInfo[] modules = Modules;
			for (int i = modules.Length - 1; i >= 0; i--) {
				TypeInfo type = modules[i].FindLastType(predicate);
				if (type != null) {
					return type;
				}
			}
			return null;
		}
		internal TypeInfo GetType(String name) {
			return GetType(name, null);
		}
		internal TypeInfo GetType(String name, TypeMatchOptions options) {
			foreach (ModuleInfo module in Modules) {
				TypeInfo type = module.GetType(name, options);
				if (type != null) {
					return type;
				}
			}
			return null;
		}
		internal TypeInfo[] GetTypes() {
			return GetTypes(null);
		}
		internal TypeInfo[] GetTypes(TypeMatchOptions options) {
			ArrayList list = MemoryHelper.RequestArrayList();
			try {
				foreach (ModuleInfo module in Modules) {
					list.AddRange(module.GetTypes(options));
				}
				return (TypeInfo[])list.ToArray(typeof(TypeInfo));
			}
			finally {
				MemoryHelper.ReleaseArrayList(list);
			}
		}
		internal TypeInfo GetExportedType(String name) {
			TypeInfo[] types = GetExportedTypes();
			foreach (TypeInfo type in types) {
				if (type.FullName == name) {
					return type;
				}
			}
			return null;
		}
		internal TypeInfo[] GetExportedTypes() {
			if (m_ExportedTypes == null) {
				LoadExportedTypes();
			}
			return m_ExportedTypes;
		}
		internal ModuleInfo GetModule(String name) {
			foreach (ModuleInfo module in Modules) {
				if (module.Name == name) {
					return module;
				}
			}
			return null;
		}
		internal override int GetTotalMemory() {
			int totalSize = base.GetTotalMemory();
			if (m_Files != null) {
				foreach (FileInfo file in m_Files) {
					totalSize += file.GetTotalMemory();
				}
			}
			if (m_ManifestResources != null) {
				foreach (ManifestResourceInfo mrInfo in m_ManifestResources) {
					totalSize += mrInfo.GetTotalMemory();
				}
			}
			if (m_ExportedTypes != null) {
				foreach (TypeInfo info in m_ExportedTypes) {
					totalSize += info.GetTotalMemory();
				}
			}
			return totalSize;
		}
		internal ModuleInfo[] Modules {
			get {
				if (m_Modules == null) {
					LoadModules();
				}
				return m_Modules;
			}
		}
		internal FileInfo[] Files {
			get {
				if (m_Files == null) {
					LoadFiles();
				}
				return m_Files;
			}
		}
		internal ManifestResourceInfo[] ManifestResources {
			get {
				if (m_ManifestResources == null) {
					LoadManifestResources();
				}
				return m_ManifestResources;
			}
		}
		public override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
			if ((options & DisplayTextOptions.UseFullAssemblyNames) == DisplayTextOptions.UseFullAssemblyNames) {
				builder.Append(FullName);
			}
			else {
				builder.Append(m_Row.Name);
			}
		}
		public override String Name { get { return m_Row.Name; } }
		[EditorBrowsable(EditorBrowsableState.Never), DebuggerHidden]
		public void SetModule(Byte[] bytes, ScopeOptions options, IAssemblyResolver assemblyResolver, Boolean hasInternalVisibleAttribute) {
			if (bytes == null || m_Modules != null) {
				return;
			}
			IMetaDataScope scope = ScopeManager.FromBytes(bytes, options, assemblyResolver, hasInternalVisibleAttribute);
			if (scope == null) {
				return;
			}
			m_Modules = new ModuleInfo[1] { scope.Module as ModuleInfo };
		}

		ITypeInfo IAssemblyInfo.FindType(TypePredicate predicate) { return FindType(predicate); }
		ITypeInfo[] IAssemblyInfo.FindAllTypes(TypePredicate predicate) { return FindAllTypes(predicate); }
		ITypeInfo IAssemblyInfo.FindLastType(TypePredicate predicate) { return FindLastType(predicate); }
		ITypeInfo IAssemblyInfo.GetType(String name) { return GetType(name); }
		ITypeInfo IAssemblyInfo.GetType(String name, TypeMatchOptions options) { return GetType(name, options); }
		ITypeInfo[] IAssemblyInfo.GetTypes() { return GetTypes(); }
		ITypeInfo[] IAssemblyInfo.GetTypes(TypeMatchOptions options) { return GetTypes(options); }
		ITypeInfo IAssemblyInfo.GetExportedType(String name) {
			ITypeInfo[] types = GetFullExportedTypes();
			foreach (ITypeInfo type in types) {
				if (type.FullName == name) {
					return type;
				}
			}
			return null;
		}
		ITypeInfo[] IAssemblyInfo.GetExportedTypes() { return GetFullExportedTypes(); }
		IModuleInfo IAssemblyInfo.GetModule(String name) { return GetModule(name); }

		public Version Version { get { return m_Row.Version; } }
		public CultureInfo Culture {
			get {
				if (m_Culture == null) {
					LoadCulture();
				}
				return m_Culture;
			}
		}
		public Byte[] PublicKeyToken { get { return m_Row.PublicKeyToken; } }
		public String FullName {
			get {
				if (m_FullName == null) {
					LoadFullName();
				}
				return m_FullName;
			}
		}
		public AssemblyHashAlgorithm HashAlgorithm { get { return (AssemblyHashAlgorithm)m_Row.HashAlgorithm; } }
		public Byte[] PublicKey { get { return m_Row.PublicKey; } }
		IModuleInfo[] IAssemblyInfo.Modules { get { return Modules; } }
		IFileInfo[] IAssemblyInfo.Files { get { return Files; } }
		IManifestResourceInfo[] IAssemblyInfo.ManifestResources { get { return ManifestResources; } }
	}
}
