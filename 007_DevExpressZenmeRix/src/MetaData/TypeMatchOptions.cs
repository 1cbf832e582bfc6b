using System;
using System.Collections;

using DevExpress.ZenmeRix.MetaData.Internal;

namespace DevExpress.ZenmeRix.MetaData {
	/// <include file='MetaData.doc.xml' path='docs/class[@name="TypeMatchOptions"]/*'/>
	public class TypeMatchOptions {
		/// <summary>
		/// The list is kept sorted so BinarySearch works. Null means no namespace filter, which
		/// matches every namespace.
		/// </summary>
		ArrayList m_Namespaces;
		bool m_Public = true;
		bool m_Nested = true;
		bool m_Assembly;
		bool m_Family;
		bool m_FamilyOrAssembly;
		bool m_FamilyAndAssembly;
		bool m_Private;
		bool m_Sealed;
		bool m_Abstract;

		bool ContainsNamespace(string value) {
			if(m_Namespaces == null) {
				return false;
			}
			// The single-entry case uses an ordinal compare, while BinarySearch uses the default
			// comparer. The two can disagree on ordering but not on equality.
			if(m_Namespaces.Count == 1) {
				return string.CompareOrdinal((string)m_Namespaces[0], value) == 0;
			}
			return m_Namespaces.BinarySearch(value) >= 0;
		}
		/// <summary>
		/// Each visibility flag that is off excludes types of that visibility. A nested type also
		/// needs every enclosing type to pass, checked recursively.
		/// </summary>
		bool MatchesVisibility(ITypeInfo type) {
			if(!m_Public && type.Visibility == Visibility.Public) {
				return false;
			}
			if(!m_Assembly && type.Visibility == Visibility.Assembly) {
				return false;
			}
			if(!m_Family && type.Visibility == Visibility.Family) {
				return false;
			}
			if(!m_FamilyOrAssembly && type.Visibility == Visibility.FamilyOrAssembly) {
				return false;
			}
			if(!m_FamilyAndAssembly && type.Visibility == Visibility.FamilyAndAssembly) {
				return false;
			}
			if(!m_Private && type.Visibility == Visibility.Private) {
				return false;
			}
			//Make sure that all parent types are matched.
			if(type.IsNested && !MatchesVisibility(type.ParentType)) {
				return false;
			}
			return true;
		}
		/// <summary>
		/// Applies the namespace, sealed, abstract and nested filters, and the visibility filter
		/// through MatchesVisibility.
		/// </summary>
		internal bool MatchesType(ITypeInfo type) {
			if (type == null) {
				throw new ArgumentNullException("type");
			}
			// An empty-string namespace never matches when a filter is set, because AddNamespace
			// rejects empty values.
			if(m_Namespaces != null && !ContainsNamespace(type.Namespace)) {
				return false;
			}
			if(m_Sealed && !type.IsSealed) {
				return false;
			}
			if(m_Abstract && !type.IsAbstract) {
				return false;
			}
			if(!m_Nested && type.IsNested) {
				return false;
			}
			if(!MatchesVisibility(type)) {
				return false;
			}
			return true;
		}
		/// <summary>
		/// Adds the given namespace to an internal list of 
		/// namespaces. Please note that the namespace is matched
		/// exactly with the given case and it must fit completely.
		/// </summary>
		/// <param name="value">The namespace to add.</param>
		public void AddNamespace(string value) {
			if (value == null) {
				throw new ArgumentNullException("value");
			}
			else if (value.Length == 0) {
				throw new ArgumentException("Argument cannot be an empty string.", "value");
			}
			if (ContainsNamespace(value))
				return;
			if (m_Namespaces == null)
				m_Namespaces = new ArrayList();
			if (m_Namespaces.Count == 0) {
				m_Namespaces.Add(value);
				return;
			}
			// After the ContainsNamespace check, BinarySearch returns the complement of the
			// insertion point, which keeps the list sorted.
			int i = ~m_Namespaces.BinarySearch(value);
			m_Namespaces.Insert(i, value);
		}
		/// <summary>
		/// Removes all namespaces from this options instance.
		/// Please note this makes it possible to match all namespaces.
		/// </summary>
		public void ClearNamespaces() {
			if (m_Namespaces == null)
				return;
			m_Namespaces.Clear();
			m_Namespaces = null;
		}
		/// <summary>
		/// Removes the given namespace from an internal list of 
		/// namespaces.
		/// </summary>
		/// <param name="value">The namespace to remove.</param>
		public void RemoveNamespace(string value) {
			// A namespace not in the list is a no-op. Removing the last namespace resets the list
			// to null, which means match all.
			if (!ContainsNamespace(value))
				return;
			if (m_Namespaces.Count == 1) {
				m_Namespaces.Clear();
				m_Namespaces = null;
				return;
			}
			int i = m_Namespaces.BinarySearch(value);
			m_Namespaces.RemoveAt(i);
		}
		/// <summary>
		/// When Namespaces are added using AddNamespace they are also 
		/// present in this array. If this property is empty (i.e. its 
		/// Length properrt is zero) the Namespaces property has not been 
		/// changed since the creation of this TypeMatchOptions instance.
		/// </summary>
		public string[] Namespaces {
			get {
				return m_Namespaces == null ? MemoryHelper.EmptyStringArray : (string[])m_Namespaces.ToArray(typeof(string));
			}
		}
		/// <summary>
		/// Determines whether public types should be matched.
		/// Default: True.
		/// </summary>
		public bool Public {
			get {
				return m_Public;
			}
			set {
				m_Public = value;
			}
		}
		/// <summary>
		/// Determines whether assembly types should be matched.
		/// Default: False.
		/// </summary>
		public bool Assembly {
			get {
				return m_Assembly;
			}
			set {
				m_Assembly = value;
			}
		}
		/// <summary>
		/// Determines whether family types should be matched.
		/// Default: False.
		/// </summary>
		public bool Family {
			get {
				return m_Family;
			}
			set {
				m_Family = value;
			}
		}
		/// <summary>
		/// Determines whether familyorassembly types should be matched.
		/// Default: False.
		/// </summary>
		public bool FamilyOrAssembly {
			get {
				return m_FamilyOrAssembly;
			}
			set {
				m_FamilyOrAssembly = value;
			}
		}
		/// <summary>
		/// Determines whether familyandassembly types should be matched.
		/// Default: False.
		/// </summary>
		public bool FamilyAndAssembly {
			get {
				return m_FamilyAndAssembly;
			}
			set {
				m_FamilyAndAssembly = value;
			}
		}
		/// <summary>
		/// Determines whether private types should be matched.
		/// Default: False.
		/// </summary>
		public bool Private {
			get {
				return m_Private;
			}
			set {
				m_Private = value;
			}
		}
		/// <summary>
		/// Determines whether types should be matched regardless
		/// of whether they are nested or not.
		/// Default: True.
		/// </summary>
		public bool Nested {
			get {
				return m_Nested;
			}
			set {
				m_Nested = value;
			}
		}
		public bool Sealed {
			get {
				return m_Sealed;
			}
			set {
				m_Sealed = value;
			}
		}
		public bool Abstract {
			get {
				return m_Abstract;
			}
			set {
				m_Abstract = value;
			}
		}
	}
}
