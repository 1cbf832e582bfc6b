/*
 * Describes types that appear inside metadata signatures through the ITypeInfo interface.
 * TypeElement gives every ITypeInfo member a default, mostly null, false or an empty array, so
 * each signature type form overrides only what it defines. Its Find methods and Clone helpers are
 * built on the virtual Fields, Methods, Properties, Events, Interfaces and BaseType members, so
 * they follow whatever a subclass returns. ArrayTypeElement reads a general array shape from a
 * SignatureParser in Parse and builds its names from the element type plus a bounds suffix. It
 * forwards its members and interfaces to a System.Array type that it looks up once and caches in a
 * static field, shared by all instances until Clear is called.
 */
using System;
using System.Collections;
using System.Text;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.MetaData.Internal.Info;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures
{
	/// <summary>
	/// Abstract base whose defaults describe an empty, non-generic, non-nested type with Assembly
	/// visibility and no attributes. Subclasses replace only the members their signature form can
	/// answer.
	/// </summary>
	internal abstract class TypeElement: SignatureElement, ITypeInfo
	{
		public TypeElement(IMetaDataScopeItem owner, SignatureParser parser):
			base(owner, parser)
		{
		}

		/// <summary>
		/// Writes an optional bracketed assembly prefix, then either the full or the short name.
		/// With QualifyNames and FullNames both set, the output is "[", the assembly's own display
		/// text built with the same options, "]", then FullName. A null name appends nothing,
		/// because StringBuilder.Append ignores a null string.
		/// </summary>
		protected override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options)
		{
			if ((options & DisplayTextOptions.QualifyNames) == DisplayTextOptions.QualifyNames)
			{
				builder.Append('[');
				((IDisplayableItem)Assembly).BuildDisplayText(builder, options);
				builder.Append(']');
			}
			if ((options & DisplayTextOptions.FullNames) == DisplayTextOptions.FullNames)
				builder.Append(FullName);
			else
				builder.Append(Name);
		}

		/// <summary>
		/// Builds a fresh TypeInfo for each interface from its scope, token and module instead of
		/// sharing the existing objects, keeping the order of Interfaces. Every entry must be a
		/// non-null TypeInfo, or the cast or the member access throws. Only clones that turn out to
		/// be TypeSpecInfo are handed owner through SetOwner.
		/// </summary>
		internal TypeInfo[] CloneInterfaces(TypeInfo owner)
		{
			ITypeInfo[] iFaces = Interfaces;
			int count = iFaces.Length;
			TypeInfo[] clones = new TypeInfo[count];
			for (int i = 0; i < count; i++)
			{
				TypeInfo iFace = (TypeInfo)iFaces[i];
				clones[i] = TypeInfo.New(iFace.Scope, iFace.Token, iFace.Module);
				if (clones[i] is TypeSpecInfo)
					((TypeSpecInfo)clones[i]).SetOwner(owner);
			}
			return clones;
		}

		/// <summary>
		/// Clones the single base type the same way CloneInterfaces clones each interface. BaseType
		/// must be a non-null TypeInfo, so on an element whose BaseType is null this throws
		/// NullReferenceException.
		/// </summary>
		internal TypeInfo CloneBaseType(TypeInfo owner)
		{
			TypeInfo baseType = (TypeInfo)BaseType;
			TypeInfo clone = TypeInfo.New(baseType.Scope, baseType.Token, baseType.Module);
			if (clone is TypeSpecInfo)
				((TypeSpecInfo)clone).SetOwner(owner);
			return clone;
		}

		/// <summary>
		/// Each field clones itself against the new declaring type. The result keeps the length and
		/// order of Fields, and each entry must be a FieldInfo.
		/// </summary>
		internal FieldInfo[] CloneFields(TypeInfo type)
		{
			IFieldInfo[] fields = Fields;
			int count = fields.Length;
			FieldInfo[] clones = new FieldInfo[count];
			for (int i = 0; i < count; i++)
				clones[i] = (FieldInfo)((FieldInfo)fields[i]).Clone(type);
			return clones;
		}

		/// <summary>
		/// Same per-member cloning as CloneFields, over Methods; every entry must be a MethodInfo.
		/// </summary>
		internal MethodInfo[] CloneMethods(TypeInfo type)
		{
			IMethodInfo[] methods = Methods;
			int count = methods.Length;
			MethodInfo[] clones = new MethodInfo[count];
			for (int i = 0; i < count; i++)
				clones[i] = (MethodInfo)((MethodInfo)methods[i]).Clone(type);
			return clones;
		}

		/// <summary>
		/// Same per-member cloning as CloneFields, over Properties.
		/// </summary>
		internal PropertyInfo[] CloneProperties(TypeInfo type)
		{
			IPropertyInfo[] properties = Properties;
			int count = properties.Length;
			PropertyInfo[] clones = new PropertyInfo[count];
			for (int i = 0; i < count; i++)
				clones[i] = (PropertyInfo)((PropertyInfo)properties[i]).Clone(type);
			return clones;
		}

		/// <summary>
		/// Same per-member cloning as CloneFields, over Events.
		/// </summary>
		internal EventInfo[] CloneEvents(TypeInfo type)
		{
			IEventInfo[] events = Events;
			int count = events.Length;
			EventInfo[] clones = new EventInfo[count];
			for (int i = 0; i < count; i++)
				clones[i] = (EventInfo)((EventInfo)events[i]).Clone(type);
			return clones;
		}

		/// <summary>
		/// Defaults to the assembly of the metadata scope that holds the signature; subclasses may
		/// override.
		/// </summary>
		public virtual IAssemblyInfo Assembly
		{
			get
			{
				return Scope.Assembly;
			}
		}

		public virtual IModuleInfo Module
		{
			get
			{
				return Scope.Module;
			}
		}

		/// <summary>
		/// Signature elements carry no custom attributes, so this method and IsDefined report none
		/// whatever inherited is.
		/// </summary>
		public virtual ICustomAttributeInfo[] GetCustomAttributes(bool inherited)
		{
			return MemoryHelper.EmptyCustomAttributeArray;
		}

		public bool IsDefined(string attribute, bool inherited)
		{
			return false;
		}

		/// <summary>
		/// Returns the first event, in Events order, that the predicate accepts. Null entries are
		/// skipped without being passed to the predicate. Null is returned when nothing matches or
		/// Events is empty.
		/// </summary>
		public virtual IEventInfo FindEvent(EventPredicate predicate)
		{
			if (predicate == null)
				throw new ArgumentNullException("predicate");
			IEventInfo[] events = Events;
			for (int i = 0; i < events.Length; i++)
			{
				IEventInfo item = events[i];
				if (item != null && predicate(events[i]))
					return events[i];
			}
			return null;
		}

		/// <summary>
		/// Collects matches in Events order into a pooled ArrayList, which goes back to the pool in
		/// finally even if the predicate throws. The result is a new typed array, of length zero
		/// when nothing matches.
		/// </summary>
		public virtual IEventInfo[] FindAllEvents(EventPredicate predicate)
		{
			if (predicate == null)
				throw new ArgumentNullException("predicate");
			ArrayList list = MemoryHelper.RequestArrayList();
			try
			{
				foreach (IEventInfo item in Events)
					if (item != null && predicate(item))
						list.Add(item);
				return (IEventInfo[])list.ToArray(typeof(IEventInfo));
			}
			finally
			{
				MemoryHelper.ReleaseArrayList(list);
			}
		}

		/// <summary>
		/// Scans from the end, so when several events match, the one latest in Events is returned.
		/// </summary>
		public virtual IEventInfo FindLastEvent(EventPredicate predicate)
		{
			if (predicate == null)
				throw new ArgumentNullException("predicate");
			IEventInfo[] events = Events;
			for (int i = events.Length - 1; i >= 0; i--)
			{
				IEventInfo item = events[i];
				if (item != null && predicate(item))
					return item;
			}
			return null;
		}

		/// <summary>
		/// Same first-match search as FindEvent, over Fields, also skipping null entries.
		/// </summary>
		public virtual IFieldInfo FindField(FieldPredicate predicate)
		{
			if (predicate == null)
				throw new ArgumentNullException("predicate");
			IFieldInfo[] fields = Fields;
			for (int i = 0; i < fields.Length; i++)
			{
				IFieldInfo item = fields[i];
				if (item != null && predicate(fields[i]))
					return fields[i];
			}
			return null;
		}

		/// <summary>
		/// Same pooled collection as FindAllEvents, over Fields.
		/// </summary>
		public virtual IFieldInfo[] FindAllFields(FieldPredicate predicate)
		{
			if (predicate == null)
				throw new ArgumentNullException("predicate");
			ArrayList list = MemoryHelper.RequestArrayList();
			try
			{
				foreach (IFieldInfo item in Fields)
					if (item != null && predicate(item))
						list.Add(item);
				return (IFieldInfo[])list.ToArray(typeof(IFieldInfo));
			}
			finally
			{
				MemoryHelper.ReleaseArrayList(list);
			}
		}

		/// <summary>
		/// Backward scan, so the last matching field wins.
		/// </summary>
		public virtual IFieldInfo FindLastField(FieldPredicate predicate)
		{
			if (predicate == null)
				throw new ArgumentNullException("predicate");
			IFieldInfo[] fields = Fields;
			for (int i = fields.Length - 1; i >= 0; i--)
			{
				IFieldInfo item = fields[i];
				if (item != null && predicate(item))
					return item;
			}
			return null;
		}

		/// <summary>
		/// Unlike the event and field searches, every entry, null included, is passed to the
		/// predicate, so the predicate must cope with null if Methods can contain it.
		/// </summary>
		public virtual IMethodInfo FindMethod(MethodPredicate predicate)
		{
			if (predicate == null)
				throw new ArgumentNullException("predicate");
			IMethodInfo[] methods = Methods;
			for (int i = 0; i < methods.Length; i++)
				if (predicate(methods[i]))
					return methods[i];
			return null;
		}

		/// <summary>
		/// Pooled collection as in FindAllEvents, but without skipping null entries.
		/// </summary>
		public virtual IMethodInfo[] FindAllMethods(MethodPredicate predicate)
		{
			if (predicate == null)
				throw new ArgumentNullException("predicate");
			ArrayList list = MemoryHelper.RequestArrayList();
			try
			{
				foreach (IMethodInfo method in Methods)
					if (predicate(method))
						list.Add(method);
				return (IMethodInfo[])list.ToArray(typeof(IMethodInfo));
			}
			finally
			{
				MemoryHelper.ReleaseArrayList(list);
			}
		}

		/// <summary>
		/// Backward scan, so the last matching method wins; entries are not null-checked.
		/// </summary>
		public virtual IMethodInfo FindLastMethod(MethodPredicate predicate)
		{
			if (predicate == null)
				throw new ArgumentNullException("predicate");
			IMethodInfo[] methods = Methods;
			for (int i = methods.Length - 1; i >= 0; i--)
				if (predicate(methods[i]))
					return methods[i];
			return null;
		}

		/// <summary>
		/// Like the method searches, every entry goes to the predicate unchecked.
		/// </summary>
		public virtual IPropertyInfo FindProperty(PropertyPredicate predicate)
		{
			if (predicate == null)
				throw new ArgumentNullException("predicate");
			IPropertyInfo[] properties = Properties;
			for (int i = 0; i < properties.Length; i++)
				if (predicate(properties[i]))
					return properties[i];
			return null;
		}

		/// <summary>
		/// Pooled collection over Properties, without skipping null entries.
		/// </summary>
		public virtual IPropertyInfo[] FindAllProperties(PropertyPredicate predicate)
		{
			if (predicate == null)
				throw new ArgumentNullException("predicate");
			ArrayList list = MemoryHelper.RequestArrayList();
			try
			{
				foreach (IPropertyInfo property in Properties)
					if (predicate(property))
						list.Add(property);
				return (IPropertyInfo[])list.ToArray(typeof(IPropertyInfo));
			}
			finally
			{
				MemoryHelper.ReleaseArrayList(list);
			}
		}

		/// <summary>
		/// Backward scan over Properties; the last match wins.
		/// </summary>
		public virtual IPropertyInfo FindLastProperty(PropertyPredicate predicate)
		{
			if (predicate == null)
				throw new ArgumentNullException("predicate");
			IPropertyInfo[] methods = Properties;
			for (int i = methods.Length - 1; i >= 0; i--)
				if (predicate(methods[i]))
					return methods[i];
			return null;
		}

		public virtual ITypeInfo[] GetInterfaces()
		{
			return MemoryHelper.EmptyTypeArray;
		}

		public virtual bool IsSubclassOf(string typeName)
		{
			return false;
		}

		/// <summary>
		/// With these null defaults, BuildDisplayText prints nothing for the name unless a subclass
		/// overrides Name and FullName.
		/// </summary>
		public virtual string Name
		{
			get
			{
				return null;
			}
		}

		public virtual string Namespace
		{
			get
			{
				return null;
			}
		}

		public virtual string FullName
		{
			get
			{
				return null;
			}
		}

		public virtual string FullyQualifiedName
		{
			get
			{
				return null;
			}
		}

		public virtual ITypeInfo BaseType
		{
			get
			{
				return null;
			}
		}

		public virtual ITypeInfo[] Interfaces
		{
			get
			{
				return MemoryHelper.EmptyTypeArray;
			}
		}

		public virtual bool IsNested
		{
			get
			{
				return false;
			}
		}

		public virtual ITypeInfo ParentType
		{
			get
			{
				return null;
			}
		}

		public virtual String NestedName
		{
			get
			{
				return String.Empty;
			}
		}

		/// <summary>
		/// Defaults to Assembly; ArrayTypeElement overrides it to Public.
		/// </summary>
		public virtual Visibility Visibility
		{
			get
			{
				return Visibility.Assembly;
			}
		}

		public virtual bool HasElementType
		{
			get
			{
				return false;
			}
		}

		public virtual ITypeInfo ElementType
		{
			get
			{
				return null;
			}
		}

		public virtual bool IsArray
		{
			get
			{
				return false;
			}
		}

		public virtual bool IsByRef
		{
			get
			{
				return false;
			}
		}

		public virtual bool IsPointer
		{
			get
			{
				return false;
			}
		}

		public virtual bool IsClass
		{
			get
			{
				return false;
			}
		}

		public virtual bool IsDelegate
		{
			get
			{
				return false;
			}
		}

		public virtual bool IsEnum
		{
			get
			{
				return false;
			}
		}

		public virtual bool IsInterface
		{
			get
			{
				return false;
			}
		}

		public virtual bool IsValueType
		{
			get
			{
				return false;
			}
		}

		public virtual bool IsVBModule
		{
			get
			{
				return false;
			}
		}

		public virtual bool IsAbstract
		{
			get
			{
				return false;
			}
		}

		public virtual bool IsSealed
		{
			get
			{
				return false;
			}
		}

		public virtual bool IsImport
		{
			get
			{
				return false;
			}
		}

		public virtual IFieldInfo[] Fields
		{
			get
			{
				return MemoryHelper.EmptyFieldArray;
			}
		}

		public virtual IMethodInfo[] Methods
		{
			get
			{
				return MemoryHelper.EmptyMethodArray;
			}
		}

		public virtual IPropertyInfo[] Properties
		{
			get
			{
				return MemoryHelper.EmptyPropertyArray;
			}
		}

		public virtual IEventInfo[] Events
		{
			get
			{
				return MemoryHelper.EmptyEventArray;
			}
		}

		public virtual ITypeInfo GenericDefinition
		{
			get
			{
				return null;
			}
		}

		/// <summary>
		/// -1 goes with IsGenericParameter being false here.
		/// </summary>
		public virtual int GenericParameterIndex
		{
			get
			{
				return -1;
			}
		}

		public virtual bool IsGeneric
		{
			get
			{
				return false;
			}
		}

		public virtual bool IsGenericDefinition
		{
			get
			{
				return false;
			}
		}

		public virtual bool IsGenericParameter
		{
			get
			{
				return false;
			}
		}

		public virtual bool HasGenericParameters
		{
			get
			{
				return false;
			}
		}

		public virtual ITypeInfo[] GenericArguments
		{
			get
			{
				return MemoryHelper.EmptyTypeArray;
			}
		}

		public virtual bool DeclaresExtensionMethods
		{
			get
			{
				return false;
			}
		}
	}

	/// <summary>
	/// A general array from the signature: its identity is the element type plus the shape (rank,
	/// sizes, lower bounds), while its members and interfaces are those of System.Array.
	/// </summary>
	internal class ArrayTypeElement: TypeElement
	{
		/// <summary>
		/// Element type, read right after the array's leading element-type value.
		/// </summary>
		private TypeElement m_Type;
		/// <summary>
		/// Number of dimensions; it may exceed the lengths of m_Sizes and m_LoBounds, which cover
		/// only the leading dimensions.
		/// </summary>
		private UInt32 m_Rank;
		private UInt32[] m_Sizes;
		/// <summary>
		/// Raw bits of signed lower bounds; they are cast back to Int32 for display, so a stored
		/// 0xFFFFFFFF prints as -1.
		/// </summary>
		private UInt32[] m_LoBounds;
		/// <summary>
		/// Shared by every ArrayTypeElement in every scope: whichever instance first reads BaseType
		/// resolves it through its own Scope, and the value stays until Clear.
		/// </summary>
		private static TypeInfo m_BaseType;

		public ArrayTypeElement(IMetaDataScopeItem owner, SignatureParser parser):
			base(owner, parser)
		{
		}

		/// <summary>
		/// Writes one slot per rank, separated by commas; "lo...size" appears only for dimensions
		/// that have a size. For example, rank 2 with sizes [3] and no lower bounds: i = 0 appends
		/// "0...3" then ","; i = 1 has no size and is last, giving "[0...3,]". Rank 1 with no sizes
		/// gives "[]".
		/// </summary>
		private void GetArraySuffix(StringBuilder builder)
		{
			builder.Append('[');
			for (int i = 0; i < m_Rank; i++)
			{
				if (m_Sizes.Length > i)
				{
					UInt32 size = m_Sizes[i];
					Int32 lo = 0;
					if (m_LoBounds.Length > i)
						lo = unchecked((Int32)m_LoBounds[i]);
					if (i > 0)
						builder.Append(' ');
					builder.Append(lo);
					builder.Append("...");
					builder.Append(size);
				}
				if (i < m_Rank - 1)
					builder.Append(',');
			}
			builder.Append(']');
		}

		/// <summary>
		/// Wraps the builder overload in a pooled StringBuilder that is always released, so every
		/// Name or FullName read builds a new suffix string.
		/// </summary>
		private string GetArraySuffix()
		{
			StringBuilder builder = MemoryHelper.RequestStringBuilder(16);
			try
			{
				GetArraySuffix(builder);
				return builder.ToString();
			}
			finally
			{
				MemoryHelper.ReleaseStringBuilder(builder);
			}
		}

		/// <summary>
		/// Reads in signature order: the leading element-type value (discarded), the element type
		/// via ReadType, the rank, the size count and sizes, then the lower-bound count and bounds.
		/// Each read advances the parser, so the order must not change. A truncated or malformed
		/// value throws InvalidOperationException from the parser.
		/// </summary>
		protected override void Parse(SignatureParser parser)
		{
			parser.ReadValue();
			m_Type = parser.ReadType(Owner);
			m_Rank = parser.ReadValue();
			UInt32 dimCount = parser.ReadValue();
			// Counts are used as read; a zero count gives an empty array, and the loop does
			// nothing.
			m_Sizes = new UInt32[dimCount];
			for (int i = 0; i < dimCount; i++)
				m_Sizes[i] = parser.ReadValue();
			UInt32 loCount = parser.ReadValue();
			m_LoBounds = new UInt32[loCount];
			// Lower bounds are signed values, read through ReadSignedData.
			for (int i = 0; i < loCount; i++)
				m_LoBounds[i] = unchecked((UInt32)parser.ReadSignedData());
		}

		/// <summary>
		/// Drops the cached System.Array type, so the next BaseType read searches again.
		/// </summary>
		public static void Clear()
		{
			m_BaseType = null;
		}

		public TypeElement Type
		{
			get
			{
				return m_Type;
			}
		}

		public uint Rank
		{
			get
			{
				return m_Rank;
			}
		}

		public uint[] Sizes
		{
			get
			{
				return m_Sizes;
			}
		}

		public uint[] LoBounds
		{
			get
			{
				return m_LoBounds;
			}
		}

		/// <summary>
		/// Reading BaseType first ensures m_BaseType is resolved; if the search found nothing,
		/// there are no interfaces.
		/// </summary>
		public override ITypeInfo[] GetInterfaces()
		{
			if (BaseType == null)
				return MemoryHelper.EmptyTypeArray;
			return m_BaseType.GetInterfaces();
		}

		public override bool IsSubclassOf(string typeName)
		{
			if (BaseType == null)
				return false;
			return m_BaseType.IsSubclassOf(typeName);
		}

		/// <summary>
		/// Element name plus shape suffix; an element named X with rank 2 and no sizes gives
		/// "X[,]".
		/// </summary>
		public override string Name
		{
			get
			{
				return m_Type.Name + GetArraySuffix();
			}
		}

		public override string Namespace
		{
			get
			{
				return m_Type.Namespace;
			}
		}

		/// <summary>
		/// IsGenericDefinition is not overridden in this class, so this returns null whenever the
		/// element type reports generic parameters; FullyQualifiedName follows the same rule.
		/// </summary>
		public override string FullName
		{
			get
			{
				if (!this.IsGenericDefinition && HasGenericParameters)
					return null;
				return m_Type.FullName + GetArraySuffix();
			}
		}

		public override string FullyQualifiedName
		{
			get
			{
				if (!this.IsGenericDefinition && HasGenericParameters)
					return null;
				// Uses this element's Assembly, taken from its scope, with ", " between the two
				// parts.
				return FullName + ", " + Assembly.FullName;
			}
		}

		/// <summary>
		/// Searched lazily by name in mscorlib through this element's Scope. A null result is not
		/// cached, so later reads search again.
		/// </summary>
		public override ITypeInfo BaseType
		{
			get
			{
				if (m_BaseType == null)
					m_BaseType = Scope.SearchForType("System.Array", "mscorlib");
				return m_BaseType;
			}
		}

		/// <summary>
		/// Like Fields, Methods, Properties and Events below, this falls back to the empty defaults
		/// when System.Array was not found.
		/// </summary>
		public override ITypeInfo[] Interfaces
		{
			get
			{
				if (BaseType == null)
					return base.Interfaces;
				return m_BaseType.Interfaces;
			}
		}

		public override Visibility Visibility
		{
			get
			{
				return Visibility.Public;
			}
		}

		public override bool HasElementType
		{
			get
			{
				return true;
			}
		}

		public override ITypeInfo ElementType
		{
			get
			{
				return m_Type;
			}
		}

		public override bool IsArray
		{
			get
			{
				return true;
			}
		}

		/// <summary>
		/// Arrays are reported as sealed classes whatever their element type.
		/// </summary>
		public override bool IsClass
		{
			get
			{
				return true;
			}
		}

		public override bool IsSealed
		{
			get
			{
				return true;
			}
		}

		public override bool IsImport
		{
			get
			{
				return false;
			}
		}

		public override IFieldInfo[] Fields
		{
			get
			{
				if (BaseType == null)
					return base.Fields;
				return m_BaseType.Fields;
			}
		}

		public override IMethodInfo[] Methods
		{
			get
			{
				if (BaseType == null)
					return base.Methods;
				return m_BaseType.Methods;
			}
		}

		public override IPropertyInfo[] Properties
		{
			get
			{
				if (BaseType == null)
					return base.Properties;
				return m_BaseType.Properties;
			}
		}

		public override IEventInfo[] Events
		{
			get
			{
				if (BaseType == null)
					return base.Events;
				return m_BaseType.Events;
			}
		}

		/// <summary>
		/// Taken from the element type; FullName depends on it.
		/// </summary>
		public override bool HasGenericParameters
		{
			get
			{
				return m_Type.HasGenericParameters;
			}
		}
	}
}
