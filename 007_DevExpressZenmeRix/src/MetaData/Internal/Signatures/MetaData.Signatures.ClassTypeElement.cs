/*
 * Reads a class type from a signature by skipping its leading element-type value and then reading
 * a metadata token. The proxy base resolves the real type later, through the scope's module, using
 * that token.
 */
namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures {
	/// <summary>
	/// Represents a type element that is a class type.
	/// </summary>
	internal class ClassTypeElement : TypeInfoProxyElement {
		#region Constructors
		public ClassTypeElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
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
