/*
 * Memoizes what one resolve has already worked out, in tables keyed by object identity: resolved
 * elements, method groups, element types, modules, module members by name, metadata elements by
 * full signature and type references. Each table is read and written through the shared Contains,
 * Get and Add helpers, which treat a null key as absent and ignore an add with a null key. Because
 * Get returns null both for a missing key and for a stored null, callers can ask Contains first to
 * tell "resolved to nothing" from "not resolved yet". One SiblingHelper is kept for the whole
 * cache and cleared per key when children change.
 */
using System;
using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The resolving cache of one resolve (SourceModelUtils.CreateResolvingCache). Elements and
	/// expressions are keys by identity.
	/// </summary>
	public partial class ResolvingCache : IResolvingCache {
		/// <summary>
		/// Equality is reference equality and the hash is RuntimeHelpers.GetHashCode, so an element
		/// type that overrides Equals or GetHashCode still gets one entry per instance, and two
		/// identical-looking expressions at different places are cached apart.
		/// </summary>
		sealed class IdentityComparer : IEqualityComparer<object> {
			public static readonly IdentityComparer Instance = new IdentityComparer();
			bool IEqualityComparer<object>.Equals(object x, object y) {
				return ReferenceEquals(x, y);
			}
			int IEqualityComparer<object>.GetHashCode(object obj) {
				return RuntimeHelpers.GetHashCode(obj);
			}
		}
		/// <summary>
		/// Results with and without method-group resolving are kept in separate tables, so
		/// resolving the same expression both ways does not overwrite either answer.
		/// </summary>
		readonly Dictionary<object, IElement> _ResolvedElements = new Dictionary<object, IElement>(IdentityComparer.Instance);
		readonly Dictionary<object, IElement> _ResolvedMethodGroupElements = new Dictionary<object, IElement>(IdentityComparer.Instance);
		readonly Dictionary<object, IElement> _MethodGroups = new Dictionary<object, IElement>(IdentityComparer.Instance);
		readonly Dictionary<object, IElement> _ElementTypes = new Dictionary<object, IElement>(IdentityComparer.Instance);
		readonly Dictionary<object, IElementCollection> _ElementModules = new Dictionary<object, IElementCollection>(IdentityComparer.Instance);
		readonly Dictionary<object, Dictionary<string, IElementCollection>> _ModuleMembers = new Dictionary<object, Dictionary<string, IElementCollection>>(IdentityComparer.Instance);
		/// <summary>
		/// Keyed by the signature string with the default comparer, so the lookup is ordinal and
		/// case-sensitive, unlike the module member lookup.
		/// </summary>
		readonly Dictionary<string, IElement> _MetaDataElements = new Dictionary<string, IElement>();
		readonly Dictionary<object, ITypeReferenceExpression> _TypeRefs = new Dictionary<object, ITypeReferenceExpression>(IdentityComparer.Instance);

		/// <summary>
		/// A null key, a missing key and a stored null value all give null here.
		/// </summary>
		static TValue Get<TValue>(Dictionary<object, TValue> table, object key) where TValue : class {
			TValue result;
			return key != null && table.TryGetValue(key, out result) ? result : null;
		}
		static bool Contains<TValue>(Dictionary<object, TValue> table, object key) {
			return key != null && table.ContainsKey(key);
		}
		/// <summary>
		/// A later add for the same key replaces the earlier value; an add with a null key does
		/// nothing.
		/// </summary>
		static void Add<TValue>(Dictionary<object, TValue> table, object key, TValue value) {
			if(key != null)
				table[key] = value;
		}
		Dictionary<object, IElement> ResolvedElements(bool resolveMethodGroup) {
			return resolveMethodGroup ? _ResolvedMethodGroupElements : _ResolvedElements;
		}
		public bool ContainsResolvedElement(IExpression expression, bool resolveMethodGroup) {
			return Contains(ResolvedElements(resolveMethodGroup), expression);
		}
		public IElement GetResolvedElement(IExpression expression, bool resolveMethodGroup) {
			return Get(ResolvedElements(resolveMethodGroup), expression);
		}
		public void AddResolvedElement(IExpression expression, IElement element, bool resolveMethodGroup) {
			Add(ResolvedElements(resolveMethodGroup), expression, element);
		}
		public bool ContainsResolvedMethodGroup(IExpression expression) {
			return Contains(_MethodGroups, expression);
		}
		public IElement GetResolvedMethodGroup(IExpression expression) {
			return Get(_MethodGroups, expression);
		}
		public void AddResolvedMethodGroup(IExpression expression, IElement methodGroup) {
			Add(_MethodGroups, expression, methodGroup);
		}
		public bool ContainsElementType(IElement element) {
			return Contains(_ElementTypes, element);
		}
		public IElement GetElementType(IElement element) {
			return Get(_ElementTypes, element);
		}
		public void AddElementType(IElement element, IElement type) {
			Add(_ElementTypes, element, type);
		}
		public bool ContainsElementModules(IElement parent) {
			return Contains(_ElementModules, parent);
		}
		public IElementCollection GetElementModules(IElement parent) {
			return Get(_ElementModules, parent);
		}
		public void AddElementModules(IElement parent, IElementCollection modules) {
			Add(_ElementModules, parent, modules);
		}
		/// <summary>
		/// Module members are kept by the name asked for; a lookup that ignores case also finds
		/// them under a name spelled otherwise.
		/// </summary>
		public bool ContainsModuleMembers(IElement parent, string name, bool caseSensitive) {
			string key;
			return FindModuleMembersKey(parent, name, caseSensitive, out key);
		}
		public IElementCollection GetModuleMembers(IElement parent, string name, bool caseSensitive) {
			string key;
			if(!FindModuleMembersKey(parent, name, caseSensitive, out key))
				return null;
			// Indexing is guarded by the lookup above: it returns true only when a name table
			// exists for parent and holds key.
			return _ModuleMembers[parent][key];
		}
		public void AddModuleMembers(IElement parent, string name, IElementCollection members) {
			if(parent == null || name == null)
				return;
			Dictionary<string, IElementCollection> byName = Get(_ModuleMembers, parent);
			if(byName == null) {
				byName = new Dictionary<string, IElementCollection>();
				_ModuleMembers[parent] = byName;
			}
			// Adding under a name already present replaces its collection; names that differ only
			// in case stay as separate entries.
			byName[name] = members;
		}
		bool FindModuleMembersKey(IElement parent, string name, bool caseSensitive, out string key) {
			key = null;
			Dictionary<string, IElementCollection> byName = Get(_ModuleMembers, parent);
			if(byName == null || name == null)
				return false;
			// An exact match is tried first, so a case-insensitive lookup still prefers the
			// spelling asked for.
			if(byName.ContainsKey(name)) {
				key = name;
				return true;
			}
			if(caseSensitive)
				return false;
			// Linear scan over the stored names: with "Count" stored, asking for "COUNT" with
			// caseSensitive false finds "Count". When several stored names differ only in case,
			// the first one the dictionary enumerates wins.
			foreach(string stored in byName.Keys)
				if(string.Equals(stored, name, StringComparison.OrdinalIgnoreCase)) {
					key = stored;
					return true;
				}
			return false;
		}
		public bool ContainsMetaDataElement(string fullSignature) {
			return fullSignature != null && _MetaDataElements.ContainsKey(fullSignature);
		}
		public IElement GetMetaDataElement(string fullSignature) {
			IElement result;
			return fullSignature != null && _MetaDataElements.TryGetValue(fullSignature, out result) ? result : null;
		}
		public void AddMetaDataElement(string fullSignature, IElement element) {
			if(fullSignature != null)
				_MetaDataElements[fullSignature] = element;
		}
		readonly SiblingHelper _SiblingHelper = new SiblingHelper();
		/// <summary>
		/// One helper serves every element of the resolve.
		/// </summary>
		public SiblingHelper GetSiblingHelper(IElement start) {
			return _SiblingHelper;
		}
		/// <summary>
		/// The children of key changed: its siblings are listed afresh when next asked for.
		/// </summary>
		public void ClearSiblingHelperCache(IElement key) {
			_SiblingHelper.Clear(key);
		}
		public bool ContainsTypeRef(IElement type) {
			return Contains(_TypeRefs, type);
		}
		public ITypeReferenceExpression GetTypeRef(IElement type) {
			return Get(_TypeRefs, type);
		}
		public void AddTypeRef(IElement type, ITypeReferenceExpression typeReference) {
			Add(_TypeRefs, type, typeReference);
		}
	}
}
