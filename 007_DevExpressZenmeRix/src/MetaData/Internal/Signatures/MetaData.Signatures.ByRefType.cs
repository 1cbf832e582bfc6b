namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures {
	/// <summary>
	/// Represents a type element that is accessed through a reference
	/// </summary>
	internal class ByRefType : TypeWithMods {
		#region Constructors
		public ByRefType(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
		}
		#endregion
		#region Overrides
		/// <summary>
		/// The suffix appended to the target's names for a by-reference type.
		/// </summary>
		protected override char TypeChar { get { return '&'; } }
		#endregion

		#region ITypeInfo Members
		#region Overrides
		public override bool IsByRef { get { return true; } }
		#endregion
		#endregion
	}
}
