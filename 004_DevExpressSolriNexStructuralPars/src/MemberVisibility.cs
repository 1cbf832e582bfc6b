namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The declared accessibility of a type or member.
	/// </summary>
	public enum MemberVisibility {
		NotSet,
		Default,
		Friend,
		Internal,
		InternalMember,
		InternalProtected,
		InternalProtectedMember,
		LocalMember,
		Private,
		PrivateMember,
		PrivateProtectedMember,
		Protected,
		ProtectedInternal,
		ProtectedMember,
		Public,
		PublicMember,
		PublishedMember,
		Unspecified,
		None,
		Local,
		Unknown,
	}
}
