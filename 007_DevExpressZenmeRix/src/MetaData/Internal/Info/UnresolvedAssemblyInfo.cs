using System;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using System.Configuration.Assemblies;
using DevExpress.ZenmeRix.MetaData;


using DevExpress.ZenmeRix.MetaData.Conversion;
using DevExpress.ZenmeRix.MetaData.Interop;
using System.Globalization;
using System.Text;
using System.Security.Permissions;
namespace DevExpress.ZenmeRix.MetaData.Internal.Info {
	internal class UnresolvedAssemblyInfo : IAssemblyInfo {
		string _Name;
		string _FullName;
		Version _Version;
		CultureInfo _Culture;
		byte[] _PublicKeyToken;

		#region construction
		public UnresolvedAssemblyInfo(AssemblyReferenceInfo info) {
			_Name = info.Name;
			_FullName = info.FullName;
			_Version = info.Version;
			_Culture = info.Culture;
			_PublicKeyToken = info.PublicKeyToken;
		}
		#endregion
		#region IDisplayableItem Members

		public string GetDisplayText() {
			return GetDisplayText(DisplayTextOptions.None);
		}

		public string GetDisplayText(DisplayTextOptions options) {
			StringBuilder result = new StringBuilder();
			if ((options & DisplayTextOptions.UseFullAssemblyNames) == DisplayTextOptions.UseFullAssemblyNames) 
				result.Append(this.FullName);
			else 
				result.Append(this.Name);
			return result.ToString();
		}

		#endregion

		#region IMetaDataScopeItem Members

		#region ISearchSupporter Members

		public ITypeInfo FindType(TypePredicate predicate) {
			return null;
		}

		public ITypeInfo[] FindAllTypes(TypePredicate predicate) {
			return MemoryHelper.EmptyTypeArray;
		}

		public ITypeInfo FindLastType(TypePredicate predicate) {
			return null;
		}

		#endregion

		#endregion IMetaDataScopeItem Members

		#region IAssemblyInfo Members

		public ITypeInfo GetType(string name) {
			return null;
		}
		public ITypeInfo GetType(string name, TypeMatchOptions options) {
			return null;
		}
		public ITypeInfo[] GetTypes() {
			return MemoryHelper.EmptyTypeArray;
		}
		public ITypeInfo[] GetTypes(TypeMatchOptions options) {
			return MemoryHelper.EmptyTypeArray;
		}
		public ITypeInfo GetExportedType(string name) {
			return null;
		}
		public ITypeInfo[] GetExportedTypes() {
			return MemoryHelper.EmptyTypeArray;
		}
		public IModuleInfo GetModule(String name) {
			return null;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetModule(byte[] bytes, ScopeOptions options, IAssemblyResolver assemblyResolver, bool hasInternalVisibleAttribute) {
		}
		public string Name {
			get {
				return _Name;
			}
		}

		public Version Version {
			get {
				return _Version;
			}
		}

		public CultureInfo Culture {
			get { 
				return _Culture;
			}
		}

		public byte[] PublicKeyToken {
			get { 
				return _PublicKeyToken;
			}
		}
		public string FullName {
			get { 
				return _FullName;
			}
		}

		public AssemblyHashAlgorithm HashAlgorithm {
			get {
				return AssemblyHashAlgorithm.None;
			}
		}
		public byte[] PublicKey {
			get { return new Byte[0]; }
		}
		public IModuleInfo[] Modules {
			get { return new IModuleInfo[0]; }
		}
		public IFileInfo[] Files {
			get { return new IFileInfo[0]; }
		}
		public IManifestResourceInfo[] ManifestResources {
			get { return new IManifestResourceInfo[0]; }
		}
		#endregion IAssemblyInfo Members


	}
}
