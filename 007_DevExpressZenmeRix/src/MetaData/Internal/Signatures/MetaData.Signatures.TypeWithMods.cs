/*
 * Serves as the abstract base for pointer-like elements that carry custom modifiers and a target
 * type; each subclass supplies the character appended to names. Parse skips the element-type
 * value, reads the modifiers, then reads the target with ReadVoid when the next value is Void and
 * with ReadType otherwise. Name, FullName and most flags forward to the target. BuildDisplayText
 * adds the modifiers before the base text when IncludeCustomModifiers is set.
 */
using System;
using System.Text;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures {
	/// <summary>
	/// The base class for every type signature taht supports modifiers.
	/// </summary>
	internal abstract class TypeWithMods : TypeElement {
		#region Constructors
		public TypeWithMods(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
		}
		#endregion
		#region Overrides
		protected override void Parse(SignatureParser parser) {
			parser.ReadValue();
			m_Modifiers = parser.ReadCustomMods(this.Owner);
			uint type = parser.PeekValue();
			// The Void value is only peeked, so whichever reader is chosen consumes it as part of
			// the target.
			if (type == (uint)CorElementType.Void)
				m_Type = parser.ReadVoid(this.Owner);
			else
				m_Type = parser.ReadType(this.Owner);
		}
		protected override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
			if ((options & DisplayTextOptions.IncludeCustomModifiers) == DisplayTextOptions.IncludeCustomModifiers) {
				foreach (CustomModifierInfo mod in m_Modifiers) {
					((IDisplayableItem)mod).BuildDisplayText(builder, options);
					builder.Append(' ');
				}
			}
			base.BuildDisplayText(builder, options);
		}
		#endregion
		#region Abstracts
		protected abstract char              TypeChar { get; }
		#endregion
		#region Internals
		private CustomModifierInfo[] m_Modifiers;
		private TypeElement                  m_Type;
		#endregion
		#region Public Properties
		/// <summary>
		/// The modifiers of the element.
		/// </summary>
        public CustomModifierInfo[] CustomModifiers { get { return m_Modifiers; } }
		/// <summary>
		/// The type signature of the element.
		/// </summary>
		public TypeElement Type { get { return m_Type; } }
		#endregion

		#region ITypeInfo Members
		#region Overrides
		/// <summary>
		/// For example, a target named "Int32" with '&amp;' gives "Int32&amp;". There is no null
		/// check, so a missing target throws here.
		/// </summary>
		public override string Name { get { return Type.Name + TypeChar; } }
		public override bool IsArray { get { return Type != null ? Type.IsArray : base.IsArray; } }
		public override bool IsGeneric { get { return Type != null ? Type.IsGeneric : base.IsGeneric; } }
		public override bool IsNested { get { return Type != null ? Type.IsNested : base.IsNested; } }
		/// <summary>
		/// BaseType returns the target type itself, not a base class of it.
		/// </summary>
		public override ITypeInfo BaseType { get { return Type; } }
		public override ITypeInfo ParentType { get { return Type != null ? Type.ParentType : base.ParentType; } }
		public override ITypeInfo[] GenericArguments { get { return Type != null ? Type.GenericArguments : base.GenericArguments; } }
		public override string Namespace { get { return this.Type.Namespace; } }
 		/// <summary>
 		/// For example, a target "System.Int32" with '*' gives "System.Int32*". The result is null
 		/// when the target has generic parameters, unless IsGenericDefinition is true.
 		/// </summary>
 		public override string FullName { get { return (this.IsGenericDefinition || !this.HasGenericParameters) ? this.Type.FullName + this.TypeChar : null; } }
		public override string FullyQualifiedName { get { return (this.IsGenericDefinition || !this.HasGenericParameters) ? this.FullName + ", " + this.Assembly.FullName : null; } }
		public override bool HasElementType { get { return true; } }
		public override ITypeInfo ElementType { get { return m_Type; } }
		/// <summary>
		/// Unlike IsArray or ParentType above, these two read m_Type without a null fallback.
		/// </summary>
		public override bool IsGenericParameter { get { return m_Type.IsGenericParameter; } }
		public override bool HasGenericParameters { get { return m_Type.HasGenericParameters; } }
		#endregion
		#endregion
	}
}
