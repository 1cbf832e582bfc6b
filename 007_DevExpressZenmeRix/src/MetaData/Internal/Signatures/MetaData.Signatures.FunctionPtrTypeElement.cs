namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures {
	/// <summary>
	/// Represents a type element that is a reference to a method's signature.
	/// </summary>
	internal class FunctionPtrTypeElement : TypeElement {
		#region Constructors
		public FunctionPtrTypeElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
		}
		#endregion
		#region Overrides
		/// <summary>
		/// Skips the element-type value, then reads a full method signature owned by this element.
		/// No further type information is exposed.
		/// </summary>
		protected override void Parse(SignatureParser parser) {
			parser.ReadValue();
			m_MethodSig = parser.ReadMethodSig(this);
		}
		#endregion
		#region Internals
		private SignatureElement m_MethodSig;
		#endregion
		#region Public Properties
		public SignatureElement MethodSig { get { return m_MethodSig; } }
		#endregion

	}
}
