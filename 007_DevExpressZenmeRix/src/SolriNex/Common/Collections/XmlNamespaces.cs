using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Common.Collections {
	/// <summary>
	/// The CLR namespaces mapped to each XML namespace by XmlnsDefinition attributes: keyed by the
	/// XML namespace, each value a List of NamespaceInfo.
	/// </summary>
	public class XmlNamespaces : Hashtable {
		public void Add(string xmlNamespace, string namespaceName, string assemblyName) {
			List<NamespaceInfo> list = this[xmlNamespace] as List<NamespaceInfo>;
			if (list == null) {
				list = new List<NamespaceInfo>();
				this[xmlNamespace] = list;
			}
			list.Add(new NamespaceInfo(namespaceName, assemblyName));
		}
		public void AddRange(string xmlNamespace, IList<NamespaceInfo> infos) {
			if (infos == null)
				return;
			foreach (NamespaceInfo info in infos)
				Add(xmlNamespace, info.NamespaceName, info.AssemblyName);
		}
		/// <summary>
		/// Merges the resolved namespaces of another file's table into this one.
		/// </summary>
		public void Add(XmlNamespaces namespaces) {
			if (namespaces == null)
				return;
			foreach (DictionaryEntry entry in namespaces)
				AddRange((string)entry.Key, entry.Value as IList<NamespaceInfo>);
		}
		/// <summary>
		/// A definition whose arguments are not plain strings: the argument expressions are kept
		/// until they can be resolved, then moved into the table with Add.
		/// </summary>
		public void AddUnresolved(object xmlNamespace, object namespaceName, object assemblyName) {
			_UnresolvedNamespaces.Add(new NamespaceInfoUnresolved(xmlNamespace, namespaceName, assemblyName));
		}
		readonly List<NamespaceInfoUnresolved> _UnresolvedNamespaces = new List<NamespaceInfoUnresolved>();
		public List<NamespaceInfoUnresolved> UnresolvedNamespaces { get { return _UnresolvedNamespaces; } }
		public IList<NamespaceInfo> this[string xmlNamespace] {
			get { return base[xmlNamespace] as IList<NamespaceInfo>; }
			set { base[xmlNamespace] = value; }
		}
	}
	/// <summary>
	/// The argument expressions of an XmlnsDefinition attribute that are not yet resolved to strings.
	/// </summary>
	public class NamespaceInfoUnresolved {
		readonly object _XmlNamespace;
		readonly object _NamespaceName;
		readonly object _AssemblyName;
		public NamespaceInfoUnresolved(object xmlNamespace, object namespaceName, object assemblyName) {
			_XmlNamespace = xmlNamespace;
			_NamespaceName = namespaceName;
			_AssemblyName = assemblyName;
		}
		public object XmlNamespace { get { return _XmlNamespace; } }
		public object NamespaceName { get { return _NamespaceName; } }
		public object AssemblyName { get { return _AssemblyName; } }
	}
	/// <summary>
	/// A CLR namespace and the assembly that holds it.
	/// </summary>
	public class NamespaceInfo {
		readonly string _NamespaceName;
		readonly string _AssemblyName;
		public NamespaceInfo(string namespaceName, string assemblyName) {
			_NamespaceName = namespaceName;
			_AssemblyName = assemblyName;
		}
		public string NamespaceName { get { return _NamespaceName; } }
		public string AssemblyName { get { return _AssemblyName; } }
	}
}
