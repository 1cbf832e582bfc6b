/*
 * Parses a single-dimension, zero-based array: Parse skips the element-type value, then reads
 * custom modifiers and the element type. Name and FullName append "[]" to the element type's
 * names. Interfaces, fields, methods, properties, events and subclass checks come from
 * System.Array, looked up in mscorlib through the scope. That lookup is cached in a static field
 * shared by every instance until Clear resets it.
 */
using System;
using System.Reflection;
using System.Text;

using DevExpress.ZenmeRix.MetaData.Internal.Info;
using DevExpress.ZenmeRix.Utils;
using DevExpress.ZenmeRix.Utils.Assemblies;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures {
	/// <summary>
	/// Represents a type element that is a zero based array type.
	/// </summary>
	internal class SZArrayTypeElement : TypeElement {
		#region Constructors
		public SZArrayTypeElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
		}
		#endregion
		#region Overrides
		protected override void Parse(SignatureParser parser) {
			parser.ReadValue();
			m_Modifiers = parser.ReadCustomMods(this.Owner);
			m_Type = parser.ReadType(this.Owner);
		}
		protected override void BuildDisplayText(StringBuilder builder, DisplayTextOptions options) {
			if((options & DisplayTextOptions.IncludeCustomModifiers) == DisplayTextOptions.IncludeCustomModifiers) {
				foreach(CustomModifierInfo mod in m_Modifiers) {
					((IDisplayableItem)mod).BuildDisplayText(builder, options);
					builder.Append(' ');
				}
			}
			base.BuildDisplayText(builder, options);
		}
		#endregion
		#region Internals
		private CustomModifierInfo[] m_Modifiers;
		private TypeElement                  m_Type;
		/// <summary>
		/// Because the cache is static, the first successful lookup is reused by every array
		/// element in every scope. If the lookup returns null, nothing is cached and each access
		/// searches again.
		/// </summary>
		private static DevExpress.ZenmeRix.MetaData.Internal.Info.TypeInfo m_BaseType;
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
		#region Static Members
		/// <summary>
		/// Reads BaseType first so the static cache is filled, then uses the field directly. An
		/// empty array is returned when System.Array is not found.
		/// </summary>
		public override ITypeInfo[] GetInterfaces() { return (this.BaseType == null) ? MemoryHelper.EmptyTypeArray : m_BaseType.GetInterfaces(); }
		public override bool IsSubclassOf(string typeName) { return (this.BaseType == null) ? false : m_BaseType.IsSubclassOf(typeName); }
		public static void Clear() { m_BaseType = null; }
		#endregion

		#region ITypeInfo Members
		#region Overrides
		public override string Name { get { return m_Type.Name + "[]"; } }
		public override string Namespace { get { return m_Type.Namespace; } }
		/// <summary>
		/// For example, an element named "System.Int32" gives "System.Int32[]". The result is null
		/// when the element has generic parameters, unless the inherited IsGenericDefinition is
		/// true.
		/// </summary>
		public override string FullName { get { return (this.IsGenericDefinition || !this.HasGenericParameters) ? m_Type.FullName + "[]" : null; } }
		/// <summary>
		/// Appends this element's own assembly full name after ", ".
		/// </summary>
		public override string FullyQualifiedName { get { return (this.IsGenericDefinition || !this.HasGenericParameters) ? this.FullName + ", " + this.Assembly.FullName : null; } }
		public override ITypeInfo BaseType { 
			get { 
				if(m_BaseType == null)
					m_BaseType = this.Scope.SearchForType("System.Array", "mscorlib");
				return m_BaseType; 
			} 
		}
		/// <summary>
		/// When System.Array is not found, this and the member lists below fall back to the base
		/// implementation.
		/// </summary>
		public override ITypeInfo[] Interfaces { get { return (this.BaseType == null) ? base.Interfaces : m_BaseType.Interfaces; } }
		public override Visibility Visibility { get { return Visibility.Public; } }
		public override bool HasElementType { get { return true; } }
		public override ITypeInfo ElementType { get { return m_Type; } }
		public override bool IsArray { get { return true; } }
		public override bool IsClass { get { return true; } }
		public override IFieldInfo[] Fields { get { return (this.BaseType == null) ? base.Fields : m_BaseType.Fields; } }
		public override IMethodInfo[] Methods { get { return (this.BaseType == null) ? base.Methods : m_BaseType.Methods; } }
		public override IPropertyInfo[] Properties { get { return (this.BaseType == null) ? base.Properties : m_BaseType.Properties; } }
		public override IEventInfo[] Events { get { return (this.BaseType == null) ? base.Events : m_BaseType.Events; } }
		public override bool HasGenericParameters { get { return m_Type.HasGenericParameters; } }
		#endregion
		#endregion
	}
}
