/*
 * Reads a value type from a signature by skipping its leading element-type value and then reading
 * a metadata token. The proxy base later resolves the real type through the scope's module from
 * that token.
 */
namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures {
	/// <summary>
	/// Represents a type element that is a value type.
	/// </summary>
	internal class ValueTypeElement : TypeInfoProxyElement {
		#region Constructors
		public ValueTypeElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
		}
		#endregion
		#region Overrides
		protected override ITypeInfo GetRealType() { return this.Scope.Module.GetType(m_Token); }
		protected override void Parse(SignatureParser parser) {
			parser.ReadValue();
			m_Token = parser.ReadToken();
		}
		#endregion
		#region Internals
		private uint m_Token;
		#endregion
		#region Public Properties
		public uint Token { get { return m_Token; } }
		#endregion

	}
}
