/*
 * References a method's generic parameter by position: Parse skips the element-type value and
 * reads the index. GetRealType resolves it against the owner, which must be a generic IMethodInfo,
 * and returns the method's generic argument at that index.
 */
using System;

namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures {
	/// <summary>
	/// Represents a type signature that is a reference to a method's generic type parameter.
	/// </summary>
	internal class GenericMVarTypeElement : TypeInfoProxyElement {
		#region Constructors
		public GenericMVarTypeElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
		}
		#endregion
		#region Overrides
		/// <summary>
		/// The checks run in order and each failure throws. A failed resolve is not cached by the
		/// proxy base's RealType, so the checks run again on the next access.
		/// </summary>
		protected override ITypeInfo GetRealType() {
			IMethodInfo method = this.Owner as IMethodInfo;
			if(method == null)
				throw new InvalidOperationException("Could not locate parent method of this generic parameter reference");
			if(!method.IsGeneric)
				throw new InvalidOperationException("Signature contains generic parameter reference(s) but the parent method is not generic.");
			if(!method.HasGenericParameters)
				throw new InvalidOperationException("Signature contains generic parameter reference(s) but the parent method does not define any.");
			if(m_Index >= method.GenericArguments.Length)
				throw new IndexOutOfRangeException("Signature contains a generic parameter reference whose index is not defined by its parent method.");
			return method.GenericArguments[m_Index];
		}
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
