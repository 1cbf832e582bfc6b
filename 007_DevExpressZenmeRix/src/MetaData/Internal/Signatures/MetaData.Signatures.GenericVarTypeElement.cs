/*
 * Parses a reference to the enclosing type's generic parameter by skipping the element-type value
 * and reading an index. GetRealType resolves that index through the parent type's
 * IGenericResolver.
 */
using System;
using DevExpress.ZenmeRix.MetaData.Internal.Info;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures {
	/// <summary>
	/// Represents a type signature that is a reference to a class's generic type parameter.
	/// </summary>
	internal class GenericVarTypeElement : TypeInfoProxyElement {
		#region Constructors
		public GenericVarTypeElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
		}
		#endregion
		#region Overrides
		/// <summary>
		/// If the parent type does not implement IGenericResolver, the cast throws. A null parent
		/// yields a null reference, so the call on it throws.
		/// </summary>
		protected override ITypeInfo GetRealType() { return ((IGenericResolver)(this.GetParentType())).GetGenericArgument(this.Index); }
		protected override void Parse(SignatureParser parser) {
			parser.ReadValue();
			m_Index = parser.ReadValue();
		}
		#endregion
		#region Internals
		private uint m_Index;
		#endregion
		#region Public Properties
		public int Index { get { return (int)m_Index; } }
		#endregion

		#region ITypeInfo Members
		#region Overrides
		public override int GenericParameterIndex { get { return this.Index; } }
		#endregion
		#endregion
	}
}
