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
