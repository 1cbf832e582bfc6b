namespace DevExpress.ZenmeRix.MetaData.Internal.Signatures {
	/// <summary>
	/// Represents a type element that is a pointer to a type (like in C++).
	/// </summary>
	internal class PtrTypeElement : TypeWithMods {
		#region Constructors
		public PtrTypeElement(IMetaDataScopeItem owner, SignatureParser parser) : base(owner, parser) {
		}
		#endregion
		#region Overrides
		/// <summary>
		/// The suffix appended to the target's names for a pointer type.
		/// </summary>
		protected override char TypeChar { get { return '*'; } }
		#endregion

		#region ITypeInfo Members
		#region Overrides
		public override bool IsPointer { get { return true; } }
		#endregion
		#endregion

	}

}
