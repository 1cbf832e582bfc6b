/*
 * Metadata source opened from a location, giving its assembly, module, tables by table type,
 * friend assembly names and XML namespaces. ForceLoad, Reload, ReloadIfModified and the two Close
 * overloads manage its loaded state.
 */
using DevExpress.SolriNex.Common.Collections;
using System.ComponentModel;
namespace DevExpress.ZenmeRix.MetaData {
	public interface IMetaDataScope {
		IMetaDataTable GetTable(MetaDataTableType type);
		void ForceLoad();
		void Reload();
		bool ReloadIfModified();
		void Close();
		void Close(bool release);
		/// <summary>
		/// Both FindType overloads are hidden from editor completion but remain callable.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		ITypeInfo FindType(string typeName, string assemblyName);
		[EditorBrowsable(EditorBrowsableState.Never)]
		ITypeInfo FindType(string typeName);
		bool IsInvisibleType(string name);
		string Location { get; }
		IAssemblyInfo Assembly { get; }
		IModuleInfo Module { get; }
		IMetaDataTable[] Tables { get; }
		/// <summary>
		/// The only settable member here; the rest are read-only or methods.
		/// </summary>
		bool IsAssemblyReferencesLoaded { get; set; }
		string[] FriendAssemblyNames { get; }
		XmlNamespaces XmlNamespaces { get; }
	}
}
