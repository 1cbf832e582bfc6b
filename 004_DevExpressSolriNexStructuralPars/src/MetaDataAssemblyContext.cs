/*
 * Builds an index of the types in one metadata scope's module and then creates lite model elements
 * from it. LoadTypes fills three HybridObjectStorage tables. Namespaces maps a namespace name to a
 * Hashtable of its types keyed by simple name. Types maps a full type name to a TypeInfoWrapper
 * that also lists nested types. ChildNamespaces maps a parent namespace to a Hashtable of its
 * direct child namespace names. Load creates the converter, runs LoadTypes, then builds one
 * namespace element per namespace name and one type element, with its members, per type name.
 * MetaDataItem gathers the content of a single type or a single namespace for that building.
 */
using System;
using System.Collections;
using System.Xml.Serialization;
using System.Collections.Generic;
using System.Security.Policy;
using System.Reflection;

using ZenmeRixMetaData = DevExpress.ZenmeRix.MetaData;
using DevExpress.ZenmeRix.MetaData;

namespace DevExpress.SolriNex.StructuralParser {	
	internal class MetaDataAssemblyContext {
		private HybridObjectStorage _Namespaces;
		private HybridObjectStorage _Types;
		private HybridObjectStorage _ChildNamespaces;

		private ZenmeRixMetaData.IMetaDataScope _Scope;
		private LiteMetaDataConverter _Converter;
        /// <summary>
        /// When true, IsInvalidType accepts every type, including null ones.
        /// </summary>
        private bool _LoadInvalidTypes;

		/// <summary>
		/// Lookup for first characters below 256: only '$', '&lt;' and '?' are marked invalid, so
		/// other non-letters in that range, such as '_', are accepted.
		/// </summary>
		static private bool[] _InvalidChars = BuildInvalidChars();

		private static bool[] BuildInvalidChars() {
			bool[] result = new bool[256];
			result['$'] = true;
			result['<'] = true;
			result['?'] = true;
			return result;
		}

		public MetaDataAssemblyContext(ZenmeRixMetaData.IMetaDataScope scope) {
			_Scope = scope;
            _Namespaces = new HybridObjectStorage();
            _Types = new HybridObjectStorage();
            _ChildNamespaces = new HybridObjectStorage();
		}

		/// <summary>
		/// A type with a null or empty full name counts as visible; otherwise the scope decides
		/// from the full name.
		/// </summary>
		private bool IsInvisibleType(ZenmeRixMetaData.ITypeInfo type) {
			if (type == null)
				return false;
			string fullTypeNameString = type.FullName;
			if (string.IsNullOrEmpty(fullTypeNameString))
				return false;
			return Scope.IsInvisibleType(fullTypeNameString);
		}

        /// <summary>
        /// A type is rejected when it is null or its nested name starts with an invalid character.
        /// A private type is also rejected when its full name starts with one.
        /// </summary>
        private bool IsInvalidType(ZenmeRixMetaData.ITypeInfo type) {
            if (_LoadInvalidTypes)
                return false;
            if (type == null || IsInvalidName(type.NestedName))
                return true;
            if (type.Visibility == ZenmeRixMetaData.Visibility.Private && IsInvalidName(type.FullName))
                return true;
            return false;
        }

		/// <summary>
		/// For example, "&lt;Module&gt;" is invalid, "_Foo" is valid, and a name starting with
		/// U+20AC is invalid because that character is at or above 256 and is not a letter.
		/// </summary>
		private static bool IsInvalidName(string name) {
			if (string.IsNullOrEmpty(name))
				return false;
			char ch = name[0];
			if (ch < _InvalidChars.Length)
				return _InvalidChars[ch];
			return !char.IsLetter(ch);
		}

		/// <summary>
		/// Walks up the dotted name recursively. For "A.B.C" it records "A.B.C" under "A.B", then
		/// "A.B" under "A", and stops at "A" because it has no dot. Children are stored under their
		/// full names, and keying by name stops duplicates.
		/// </summary>
		private void CollectChildNamespace(string name) {
			if (name == null || name.Length == 0)
				return;
			int index = name.LastIndexOf('.');
			if (index < 0)
				return;
			string parentName = name.Substring(0, index);
			Hashtable childNamespace = ChildNamespaces[parentName] as Hashtable;
			if (childNamespace != null) {
				if (!childNamespace.ContainsKey(name))
					childNamespace.Add(name, name);
			} else {
				childNamespace = new Hashtable();
				childNamespace.Add(name, name);
				ChildNamespaces.Add(parentName, childNamespace);
			}
			CollectChildNamespace(parentName);
		}

		/// <summary>
		/// Lists only types that are not nested, because nested types are also stored under their
		/// namespace. Both outputs are always non-null arrays, and the result is true when either
		/// one is non-empty.
		/// </summary>
		private bool GetNamespace(string fullName, bool caseSensitive, out ZenmeRixMetaData.ITypeInfo[] types, out string[] childNamespaces) {
			types = new ZenmeRixMetaData.ITypeInfo[0];
			childNamespaces = new string[0];

			object item = Namespaces.Get(fullName, caseSensitive);
			if (item != null) {
				// Collecting only not nested types
				Hashtable nsMembers = (Hashtable)item;
				ICollection members = nsMembers.Values;
				ArrayList result = new ArrayList();
				foreach (object obj in members) {
                    ZenmeRixMetaData.ITypeInfo type = obj as ZenmeRixMetaData.ITypeInfo;
					if (type != null && !type.IsNested)
						result.Add(type);
				}
                types = new ZenmeRixMetaData.ITypeInfo[result.Count];
				result.CopyTo(types, 0);
			}

			object childItem = ChildNamespaces.Get(fullName, caseSensitive);
			if (childItem != null) {
				ICollection children = ((Hashtable)childItem).Values;
				childNamespaces = new string[children.Count];
				children.CopyTo(childNamespaces, 0);
			}

			return (types.Length > 0 || childNamespaces.Length > 0);
		}

		/// <summary>
		/// nestedTypes is null when no nested type was recorded for the wrapper; the result is true
		/// only when a wrapper with a type is found.
		/// </summary>
		private bool GetTypeInfo(string fullName, bool caseSensitive, out ZenmeRixMetaData.ITypeInfo type, out ZenmeRixMetaData.ITypeInfo[] nestedTypes) {
			type = null;
			nestedTypes = null;
			object item = Types.Get(fullName, !caseSensitive);
			if (item != null) {
				type = ((TypeInfoWrapper)item).Type;
				nestedTypes = ((TypeInfoWrapper)item).NestedTypes;
			}
			return type != null;
		}

		/// <summary>
		/// The requested element type decides whether the name is looked up as a namespace or as a
		/// type; nothing falls back to the other table.
		/// </summary>
		private bool GetMetaDataItem(string fullName, LanguageElementType elementType, bool caseSensitive, out MetaDataItem item) {
			item = null;
			if (elementType == LanguageElementType.Namespace) {
                ZenmeRixMetaData.ITypeInfo[] types;
				string[] childNs;
				if (GetNamespace(fullName, caseSensitive, out types, out childNs)) {
					item = new MetaDataItem(types, childNs);
					return true;
				}
			} else {
                ZenmeRixMetaData.ITypeInfo type;
                ZenmeRixMetaData.ITypeInfo[] nestedTypes;
                if (GetTypeInfo(fullName, caseSensitive, out type, out nestedTypes)) {
                    item = new MetaDataItem(type, nestedTypes);
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// Tries the type table first, so a name that is both a type and a namespace resolves as
		/// the type.
		/// </summary>
		private bool GetMetaDataItem(string fullName, bool caseSensitive, out MetaDataItem item) {
			item = null;
            ZenmeRixMetaData.ITypeInfo type;
            ZenmeRixMetaData.ITypeInfo[] nestedTypes;
			if (GetTypeInfo(fullName, caseSensitive, out type, out nestedTypes)) {
				item = new MetaDataItem(type, nestedTypes);
				return true;
			}

            ZenmeRixMetaData.ITypeInfo[] types;
			string[] childNamespaces;
			if (GetNamespace(fullName, caseSensitive, out types, out childNamespaces)) {
				item = new MetaDataItem(types, childNamespaces);
				return true;
			}

			return false;
		}

		/// <summary>
		/// Returns null unless the namespace has at least one top-level type or child namespace.
		/// </summary>
		private INamespaceElement BuildNamespace(IElementCollection collector, string fullName, bool caseSensitive) {
            ZenmeRixMetaData.ITypeInfo[] types;
			string[] childNamespaces;
			if (GetNamespace(fullName, caseSensitive, out types, out childNamespaces))
				return LiteModelUtils.RequestMetaDataNamespace(collector, fullName);
			return null;
		}

		/// <summary>
		/// For a type with nested types, an element already present in the collector under that
		/// full name is reused, so it is not converted twice. Types without nested types are always
		/// converted again.
		/// </summary>
		private IElement BuildType(IElementCollection collector, string fullName, bool caseSensitive) {
            ZenmeRixMetaData.ITypeInfo type;
            ZenmeRixMetaData.ITypeInfo[] nestedTypes;
			if (!GetTypeInfo(fullName, caseSensitive, out type, out nestedTypes))
				return null;
			if (type == null)
				return null;
			if (nestedTypes != null && nestedTypes.Length > 0) {
				ITypeElement element = LiteModelUtils.FindElementByFullName(collector, fullName, caseSensitive) as ITypeElement;
				if (element != null)
					return element;
			}
			return Converter.BuildType(collector, type);
		}

		/// <summary>
		/// Tries the name as a type before trying it as a namespace. Any exception is swallowed and
		/// gives null.
		/// </summary>
		private IElement BuildNewElement(IElementCollection collector, string fullName, bool caseSensitive) {
			if (fullName == null || fullName.Length == 0)
				return null;
			try {
				IElement element = BuildType(collector, fullName, caseSensitive);
				if (element != null)
					return element;
				element = BuildNamespace(collector, fullName, caseSensitive);
				if (element != null)
					return element;
			} catch {}
			return null;
		}

		/// <summary>
		/// Every call replaces all three tables, so reloading discards the previous index. A null
		/// scope leaves the tables empty.
		/// </summary>
		private void LoadTypes() {
			_Namespaces = new HybridObjectStorage();
			_Types = new HybridObjectStorage();
			_ChildNamespaces = new HybridObjectStorage();
			if (Scope == null)
				return;
            ZenmeRixMetaData.IModuleInfo module = Scope.Module;
            ZenmeRixMetaData.ITypeInfo[] moduleTypes = module.Types;

            foreach (ZenmeRixMetaData.ITypeInfo type in moduleTypes) {
                if (type != null) {
				    // Invalid types are dropped completely. Invisible types skip the Types table
				    // but still reach the namespace tables below.
				    if (IsInvalidType(type))
					    continue;

					if (!IsInvisibleType(type)) {
						string typeName = type.FullName;
						// A nested type is keyed by MetaDataUtils.GetFullTypeName, and a wrapper
						// for its parent is created if none exists yet. When the parent itself
						// comes later, the lookup below finds that wrapper and keeps it, so no
						// nested type is lost.
						if (type.IsNested) {
							typeName = MetaDataUtils.GetFullTypeName(type);
					        ZenmeRixMetaData.ITypeInfo parentType = type.ParentType;
					        string parentFullName = parentType.FullName;
					        if (parentType.IsNested)
						        parentFullName = MetaDataUtils.GetFullTypeName(parentType);
					        if (parentFullName == null)
						        parentFullName = string.Empty;
					        object oTypeInfo = _Types[parentFullName];
					        TypeInfoWrapper typeInfoWrapper = null;
					        if (oTypeInfo == null) {
						        typeInfoWrapper = new TypeInfoWrapper(parentType);
						        _Types.Add(parentFullName, typeInfoWrapper);
					        } else {
						        typeInfoWrapper = (TypeInfoWrapper)oTypeInfo;
					        }
					        typeInfoWrapper.AddNestedType(type);
				        }
				        if (typeName == null)
					        typeName = string.Empty;
				        // The first type registered under a name wins; later types with the same
				        // name are ignored.
				        object oItem = _Types[typeName];
				        if (oItem == null) {
					        _Types.Add(typeName, new TypeInfoWrapper(type));
				        }
                    }
				    string namespaceName = type.Namespace;
				    if (namespaceName == null)
					    namespaceName = string.Empty;
				    Hashtable nsMembers = null;
				    // Members are keyed by simple name, so when two types in one namespace share a
				    // simple name, only the first is kept.
				    object nsItem = _Namespaces[namespaceName];
				    if (nsItem != null) {
					    nsMembers = (Hashtable)nsItem;
					    nsItem = nsMembers[type.Name];
					    if (nsItem == null)
						    nsMembers.Add(type.Name, type);
				    } else {
					    nsMembers = new Hashtable();
					    nsMembers.Add(type.Name, type);
					    _Namespaces.Add(namespaceName, nsMembers);
				    }
				    // An empty namespace name returns at once and adds no children.
				    CollectChildNamespace(namespaceName);
			    }
            }
        }

		/// <summary>
		/// BuildType may return null; BuildChildren then returns early because the cast fails.
		/// </summary>
		private void SetTypes(IElementCollection rootElements, string[] names, bool caseSensitive) {
			if (names == null)
				return;
			for (int i = 0, count = names.Length; i < count; i++) {
				string name = names[i];
				if (string.IsNullOrEmpty(name))
					continue;
				IElement element = BuildType(rootElements, name, caseSensitive);
				BuildChildren(name, element);
			}
		}

		private void SetNamespaces(IElementCollection rootElements, string[] names, bool caseSensitive) {
			if (names == null)
				return;
			for (int i = 0, count = names.Length; i < count; i++) {
				string name = names[i];
				if (string.IsNullOrEmpty(name))
					continue;
				BuildNamespace(rootElements, name, caseSensitive);
			}
		}

		/// <summary>
		/// Only type elements get children. Namespace data is looked up but then skipped, and the
		/// lookup is always case-sensitive.
		/// </summary>
		private void BuildChildren(string fullName, IElement element) {
			LiteElement liteElement = element as LiteElement;
			if (liteElement == null)
				return;
			MetaDataItem data;
			if (!GetMetaDataItem(fullName, liteElement.ElementType, true, out data))
				return;
			if (!data.IsNamespace) {
				LiteMetaDataTypeElement typeElement = element as LiteMetaDataTypeElement;
				if (typeElement == null)
					return;
				Converter.BuildTypeChildren(typeElement, data.Members, null);
			}
		}

		/// <summary>
		/// A new string storage is used for each Load. All namespaces are built before any type,
		/// using case-sensitive names.
		/// </summary>
		public void Load(IElementCollection rootElements) {
			_Converter = new LiteMetaDataConverter(new GlobalStringStorage());
			LoadTypes();
			bool caseSensitive = true;
			string[] names = _Namespaces.GetAllNames(caseSensitive); 
			SetNamespaces(rootElements, names, caseSensitive);
			names = _Types.GetAllNames(caseSensitive); 
			SetTypes(rootElements, names, caseSensitive);
		}

        private ZenmeRixMetaData.IMetaDataScope Scope {
            get { return _Scope; }
        }

		private LiteMetaDataConverter Converter {
			get { return _Converter; }
		}

        internal bool LoadInvalidTypes {
            get { return _LoadInvalidTypes; }
            set { _LoadInvalidTypes = value; }
        }

        public HybridObjectStorage Namespaces {
            get { return _Namespaces; }
        }

        public HybridObjectStorage Types {
            get { return _Types; }
        }

        public HybridObjectStorage ChildNamespaces {
            get { return _ChildNamespaces; }
        }
    }

	/// <summary>
	/// The list of nested types is created on first add. NestedTypes returns null when there are
	/// none, and otherwise a new array on each call.
	/// </summary>
	internal class TypeInfoWrapper {
		
        private ArrayList _NestedTypes;
        public readonly ZenmeRixMetaData.ITypeInfo Type;

        public TypeInfoWrapper(ZenmeRixMetaData.ITypeInfo type) {
            Type = type;
		}

        public void AddNestedType(ZenmeRixMetaData.ITypeInfo type) {
            if (_NestedTypes == null)
                _NestedTypes = new ArrayList();
            _NestedTypes.Add(type);
		}

        public ZenmeRixMetaData.ITypeInfo[] NestedTypes {
            get {
				if (_NestedTypes == null)
					return null;
				else
                    return (ZenmeRixMetaData.ITypeInfo[])_NestedTypes.ToArray(typeof(ZenmeRixMetaData.ITypeInfo));
			}
        }
	}

	/// <summary>
	/// The namespace constructor counts types plus child namespaces. The type constructor counts
	/// nested types plus members.
	/// </summary>
	internal class MetaDataItem {
		public readonly bool IsNamespace;

        public readonly ZenmeRixMetaData.ITypeInfo Type;
        public readonly ZenmeRixMetaData.ITypeInfo[] Types;
		public readonly string[] ChildNamespaces;

        public readonly ZenmeRixMetaData.IMemberInfo[] Members;
        public readonly ZenmeRixMetaData.ITypeInfo[] NestedTypes;
	
		public readonly int ChildrenCount;

        /// <summary>
        /// Either array may be null; a null array adds nothing to ChildrenCount.
        /// </summary>
        public MetaDataItem(ZenmeRixMetaData.ITypeInfo[] types, string[] childNamespaces) {
			IsNamespace = true;
			Types = types;
			ChildNamespaces = childNamespaces;
			if (types != null)
                ChildrenCount += types.Length;
            if (childNamespaces != null)
                ChildrenCount += childNamespaces.Length;
        }

        /// <summary>
        /// For example, a type with two fields, a property X whose getter is get_X, and methods
        /// get_X and Foo yields four members: the two fields, X and Foo.
        /// </summary>
        public MetaDataItem(ZenmeRixMetaData.ITypeInfo type, ZenmeRixMetaData.ITypeInfo[] nestedTypes) {
			IsNamespace = false;
			Type = type;
            NestedTypes = nestedTypes;
            if (nestedTypes != null)
                ChildrenCount += nestedTypes.Length;
            ArrayList members = new ArrayList();
			if (type.Fields != null)
                members.AddRange(type.Fields);
            // Properties and events record their accessor names here, and CollectMethods skips
            // methods with those names so accessors are not listed twice. That is why properties
            // and events must be collected before methods.
            Hashtable names = new Hashtable();
			CollectProperties(members, type, names);
			CollectEvents(members, type, names);
			CollectMethods(members, type, names);
			ChildrenCount += members.Count;
            Members = (ZenmeRixMetaData.IMemberInfo[])members.ToArray(typeof(ZenmeRixMetaData.IMemberInfo));
        }

        /// <summary>
        /// Null entries in the property array are skipped.
        /// </summary>
        private void CollectProperties(ArrayList members, ZenmeRixMetaData.ITypeInfo type, Hashtable conflictNames) {
			if (members == null || type == null)
				return;
			ZenmeRixMetaData.IPropertyInfo[] properties = type.Properties;
			if (properties == null)
				return;
			for (int i = 0, count = properties.Length; i < count; i++) {
				ZenmeRixMetaData.IPropertyInfo property = properties[i];
				if (property == null)
					continue;
				members.Add(property);
				if (property.GetMethod != null && !conflictNames.ContainsKey(property.GetMethod.Name))
					conflictNames.Add(property.GetMethod.Name, property.GetMethod.Name);
				if (property.SetMethod != null && !conflictNames.ContainsKey(property.SetMethod.Name))
					conflictNames.Add(property.SetMethod.Name, property.SetMethod.Name);
			}
		}

		private void CollectEvents(ArrayList members, ZenmeRixMetaData.ITypeInfo type, Hashtable conflictNames) {
			if (members == null || type == null)
				return;
            ZenmeRixMetaData.IEventInfo[] events = type.Events;
			for (int i = 0, count = events.Length; i < count; i++) {
                ZenmeRixMetaData.IEventInfo eventInfo = events[i];
				members.Add(eventInfo);
				if (eventInfo.AddMethod != null && !conflictNames.ContainsKey(eventInfo.AddMethod.Name))
					conflictNames.Add(eventInfo.AddMethod.Name, eventInfo.AddMethod.Name);
				if (eventInfo.RemoveMethod != null && !conflictNames.ContainsKey(eventInfo.RemoveMethod.Name))
					conflictNames.Add(eventInfo.RemoveMethod.Name, eventInfo.RemoveMethod.Name);
			}
		}

		/// <summary>
		/// Methods with empty names or names already taken by an accessor are left out.
		/// </summary>
		private void CollectMethods(ArrayList members, ZenmeRixMetaData.ITypeInfo type, Hashtable conflictNames) {
			if (members == null || type == null)
				return;
            ZenmeRixMetaData.IMethodInfo[] methods = type.Methods;
			for (int i = 0, count = methods.Length; i < count; i++) {
                ZenmeRixMetaData.IMethodInfo method = methods[i];
				string name = method.Name;
				if (name == null || name.Length == 0 || conflictNames.ContainsKey(name))
					continue;
				members.Add(method);
			}
		}
	}
}
