/*
 * Serves as the abstract base for type elements that stand in for another ITypeInfo: each subclass
 * resolves that type in GetRealType, and nearly every ITypeInfo member here forwards to it.
 * RealType calls GetRealType on first use and keeps a non-null result. When the real type is null,
 * the guarded members return neutral values instead: empty strings, null, false, NotReferenceable,
 * or the base implementation. Display text is delegated to the real type as well.
 */
using System.Text;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures {
	/// <summary>
	/// The base class for every proxy type element (The proxy pattern).
	/// </summary>
	internal abstract class TypeInfoProxyElement : TypeElement {
		#region Constructors
		public TypeInfoProxyElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
		}
		#endregion
		#region Overrides
		/// <summary>
		/// A null real type becomes a null IDisplayableItem reference, so the call on it throws.
		/// </summary>
		protected override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
			((IDisplayableItem)this.RealType).BuildDisplayText(builder, options);
		}
		#endregion
		#region Abstracts
		protected abstract ITypeInfo GetRealType();
		#endregion
		#region Internals
		/// <summary>
		/// Only a non-null result is stored. A null result, or an exception from GetRealType,
		/// leaves the cache empty, so GetRealType runs again on the next access.
		/// </summary>
		internal ITypeInfo RealType { get { return m_RealType ??	(m_RealType = GetRealType()); } }
		private ITypeInfo m_RealType;
		#endregion

		#region ITypeInfo Members
		#region Overrides
		public override IAssemblyInfo Assembly { get { return RealType == null ? null : RealType.Assembly; } }
		public override IModuleInfo  Module   { get { return RealType == null ? null : RealType.Module; } }
		/// <summary>
		/// Unlike the properties below, GetInterfaces and IsSubclassOf have no null check, so they
		/// throw when the real type cannot be resolved.
		/// </summary>
		public override ITypeInfo[]    GetInterfaces() { return RealType.GetInterfaces(); }
		public override bool           IsSubclassOf(string typeName) { return RealType.IsSubclassOf(typeName); }

		/// <summary>
		/// The name members return string.Empty rather than null while the real type is unresolved.
		/// </summary>
		public override string             Name              { get { return RealType == null ? string.Empty : RealType.Name; } }
		public override string             Namespace         { get { return RealType == null ? string.Empty : RealType.Namespace; } }
		public override string             FullName          { get { return RealType == null ? string.Empty : RealType.FullName; } }
		public override string             FullyQualifiedName { get { return RealType == null ? string.Empty : RealType.FullyQualifiedName; } }
		public override ITypeInfo          BaseType          { get { return RealType == null ? null : RealType.BaseType; } }
		/// <summary>
		/// The member-list properties fall back to the base class's values, not null, when there is
		/// no real type.
		/// </summary>
		public override ITypeInfo[]        Interfaces        { get { return RealType == null ? base.Interfaces : RealType.Interfaces; } }
		public override bool               IsNested          { get { return RealType == null ? false : RealType.IsNested; } }
		public override ITypeInfo          ParentType        { get { return RealType == null ? null : RealType.ParentType; } }
		public override string             NestedName        { get { return RealType == null ? string.Empty : RealType.NestedName; } }
		/// <summary>
		/// An unresolved type reports NotReferenceable, so it is not treated as visible.
		/// </summary>
		public override Visibility          Visibility        { get { return RealType == null ? Visibility.NotReferenceable : RealType.Visibility; } }
		public override bool               HasElementType    { get { return RealType == null ? false : RealType.HasElementType; } }
		public override ITypeInfo          ElementType       { get { return RealType == null ? null : RealType.ElementType; } }
		public override bool               IsArray           { get { return RealType == null ? false : RealType.IsArray; } }
		public override bool               IsByRef           { get { return RealType == null ? false : RealType.IsByRef; } }
		public override bool               IsPointer         { get { return RealType == null ? false : RealType.IsPointer; } }
		public override bool               IsClass           { get { return RealType == null ? false : RealType.IsClass; } }
		public override bool               IsDelegate        { get { return RealType == null ? false : RealType.IsDelegate; } }
		public override bool               IsEnum            { get { return RealType == null ? false : RealType.IsEnum; } }
		public override bool               IsInterface       { get { return RealType == null ? false : RealType.IsInterface; } }
		public override bool               IsValueType       { get { return RealType == null ? false : RealType.IsValueType; } }
		public override bool               IsAbstract        { get { return RealType == null ? false : RealType.IsAbstract; } }
		public override bool               IsSealed          { get { return RealType == null ? false : RealType.IsSealed; } }
		public override bool               IsImport          { get { return RealType == null ? false : RealType.IsImport; } }
		public override IFieldInfo[]        Fields            { get { return RealType == null ? base.Fields : RealType.Fields; } }
		public override IMethodInfo[]       Methods           { get { return RealType == null ? base.Methods : RealType.Methods; } }
		public override IPropertyInfo[]     Properties        { get { return RealType == null ? base.Properties : RealType.Properties; } }
		public override IEventInfo[]        Events            { get { return RealType == null ? base.Events : RealType.Events; } }
		/// <summary>
		/// The generic-related members defer to the base class's values when unresolved, so
		/// subclasses that override those base values still take effect.
		/// </summary>
		public override int                      GenericParameterIndex   { get { return RealType == null ? base.GenericParameterIndex : RealType.GenericParameterIndex; } }
		public override bool               IsGeneric         { get { return RealType == null ? base.IsGeneric : RealType.IsGeneric; } }
		public override bool               IsGenericParameter{ get { return RealType == null ? base.IsGenericParameter : RealType.IsGenericParameter; } }
		public override bool               HasGenericParameters{get { return RealType == null ? base.HasGenericParameters : RealType.HasGenericParameters; } }
		public override ITypeInfo[]        GenericArguments  { get { return RealType == null ? base.GenericArguments : RealType.GenericArguments; } }
		#endregion
		#endregion
	}
}
