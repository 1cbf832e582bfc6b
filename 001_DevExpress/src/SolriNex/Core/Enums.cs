/*
 * Declares the shared enumerations of the core namespace: options and states for editor text,
 * regions, markers, parsing, projects, templates, tests and visual styling. The [Flags] types hold
 * bit values that callers combine with bitwise OR and test with AND. The others are plain choices,
 * numbered 0 upward in declaration order unless a value is given, so inserting a member shifts the
 * numbers of those after it. Several members are aliases that share a number with another member,
 * so they compare equal and cannot be told apart at run time.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
	public enum IndentStyle
	{
		None,
		Block,
		Smart
	}

	/// <summary>
	/// Both bits may be set together, giving 3 for an insertion point that is both Pushable and
	/// Anchorable.
	/// </summary>
	[Flags]
	public enum InsertionPointOptions
	{
		None = 0,
		Pushable = 1,
		Anchorable = 2
	}

	public enum LevelType
	{
		InsideMember,
		Member,
		NestedType,
		Type,
		File,
		Reference,
		Project,
		Solution
	}

	/// <summary>
	/// No member is zero, so a value with no hint set has no name; each bit is a separate hint and
	/// several can arrive in one value.
	/// </summary>
	[Flags]
	public enum LineChangedHints
	{
		vsTextChangedMultiLine = 1,
		vsTextChangedSave = 2,
		vsTextChangedCaretMoved = 4,
		vsTextChangedReplaceAll = 8,
		vsTextChangedNewLine = 16,
		vsTextChangedFindStarting = 32
	}

	/// <summary>
	/// Backed by a byte, so the five distinct bits from 1 to 16 leave only 32, 64 and 128 free for
	/// new members.
	/// </summary>
	[Flags]
	internal enum LineStateFlags : byte
	{
		None = 0,
		InCollapsedRegion = 1,
		InRegion = 2,
		StartsRegion = 4,
		EndsRegion = 8,
		RegionExpanded = 16,
		/// <summary>
		/// RegionStart equals StartsRegion (4) and RegionEnd equals EndsRegion (8), so either name
		/// sets and tests the same bit.
		/// </summary>
		RegionStart = StartsRegion,
		RegionEnd = EndsRegion
	}

	public enum LineStyle
	{
		None,
		Frame,
		RoundFrame,
		WavyUnderline,
		SolidUnderline
	}

	public enum LinkType
	{
		Identifier,
		Type,
		Text
	}

	[Flags]
	public enum LinkedIdentifierFindOptions
	{
		None = 0,
		IncludeIntersecting = 1
	}

	[Flags]
	public enum LinkedIdentifierListOptions
	{
		None = 0,
		AllowsOne = 1
	}

	public enum MarkerStyle
	{
		Standard,
		Transient,
		System,
		SystemHidden,
		Bookmark
	}

	public enum MemberScope : byte
	{
		Default,
		Private,
		Family,
		Assembly,
		FamilyOrAssembly,
		Public,
		MatchParentScope,
		Unknown,
		/// <summary>
		/// The alias names map onto the numbers above: Protected is 2, Internal and Friend are 3,
		/// ProtectedInternal and ProtectedFriend are 4, and MatchExpansionScope is 6; formatting
		/// such a value may print either name.
		/// </summary>
		Protected = Family,
		Internal = Assembly,
		Friend = Assembly,
		ProtectedInternal = FamilyOrAssembly,
		ProtectedFriend = FamilyOrAssembly,
		MatchExpansionScope = MatchParentScope
	}

	public enum MetricGoal
	{
		Types,
		Members,
		Default,
		LowestValue
	}

	[Obsolete("Use types in DevExpress.SolriNex.Menus.ControlType")]
	[EditorBrowsable(EditorBrowsableState.Never)]
	public enum OfficeControlType
	{
		/// <summary>
		/// Values are explicit and not contiguous, so a cast from a number matches a member only
		/// for these five.
		/// </summary>
		Button = 4,
		ComboBox = 7,
		DropDown = 9,
		Edit = 10,
		Popup = 22
	}

	[Flags]
	public enum ParseTriggers
	{
		TextChanged = 1,
		LineChangesCommitted = 2,
		DocumentSaved = 4,
		DocumentActivated = 8,
		DocumentOpened = 16,
		EditorIdle = 32,
		TextExpanded = 64,
		Undo = 128,
		Redo = 256,
		TextReloaded = 512,
		MultiLineTextChange = 1024,
		DocumentRenamed = 2048,
		/// <summary>
		/// Default is 4052, which is every trigger except TextChanged, LineChangesCommitted,
		/// DocumentActivated and EditorIdle.
		/// </summary>
		Default = DocumentSaved | DocumentOpened | TextExpanded | Undo | Redo | TextReloaded | MultiLineTextChange | DocumentRenamed
	}

	public enum ParseType
	{
		Full,
		Incremental
	}

	public enum PathDirection
	{
		None,
		Horizontal,
		Diagonal,
		Vertical
	}

	public enum PostEmbeddingCaretPosition
	{
		Default,
		Start,
		End
	}

	public enum PostEmbeddingSelectionAdjustment
	{
		Extend,
		Clear,
		Leave
	}

	public enum ProjectType
	{
		Unknown,
		Miscellaneous,
		Solution,
		SolutionItems,
		Unmodeled,
		CSharp,
		Basic,
		VSA,
		VJSharp,
		CPlusPlus
	}

	public enum Propagation
	{
		Always,
		Weak,
		Never,
		Escalation
	}

	[Browsable(false)]
	[EditorBrowsable(EditorBrowsableState.Never)]
	public enum RefactoringAvailability
	{
		/// <summary>
		/// Numbers are explicit from 0 to 4, and only NotAvailable and Available are left unmarked
		/// as obsolete.
		/// </summary>
		NotAvailable = 0,
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Do not use.")]
		NotRecommended = 1,
		Available = 2,
		[Obsolete("Do not use.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Browsable(false)]
		AvailableWithCaution = 3,
		[Obsolete("Do not use.")]
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		Recommended = 4
	}

	public enum ReferenceType
	{
		/// <summary>
		/// Unknown sits at int.MinValue, so it stays clear of the Assembly (0) and ActiveX (1)
		/// values.
		/// </summary>
		Unknown = int.MinValue,
		Assembly = 0,
		ActiveX = 1
	}

	/// <summary>
	/// No member is zero, so default(ResultFormatOptions) means that neither option is set.
	/// </summary>
	[Flags]
	public enum ResultFormatOptions
	{
		HtmlFormatting = 1,
		ShowWhitespace = 2
	}

	public enum RowStyle
	{
		Normal,
		GroupSeparator,
		LastRow
	}

	public enum SCCHintRowKind : byte
	{
		Checked,
		UnChecked,
		Disabled
	}

	public enum SelectedState
	{
		NoSelection,
		LineFragment,
		WholeLine,
		MultipleLines
	}

	internal enum SettingsFileType
	{
		BIN,
		XML
	}

	public enum SlideType
	{
		SlideDown,
		SlideUp
	}

	public enum SmartTagItemType
	{
		Default,
		Special
	}

	public enum SmartTextBufferOperation
	{
		None,
		RemoveText,
		PasteText
	}

	public enum SpaceConsideringMode
	{
		NotConsiderSpaces,
		ConsiderSpaces
	}

	public enum TemplateMatchType
	{
		Unknown,
		Static,
		Dynamic
	}

	public enum TestState
	{
		Pending,
		Running,
		Failed,
		Succeeded
	}

	public enum TextChangeType
	{
		None,
		Deletion,
		Insertion,
		Replacement
	}

	/// <summary>
	/// Bits are not contiguous: 4 and 256 through 2048 have no member, ProgrammaticChange is 4096,
	/// and no member is zero.
	/// </summary>
	[Flags]
	public enum TextCommitFlags
	{
		FileSave = 1,
		MultilineChange = 2,
		MassReplace = 8,
		CaretOnNewLine = 16,
		FindStarting = 32,
		LostFocus = 64,
		DestructiveAction = 128,
		ProgrammaticChange = 4096
	}

	public enum TextDirection
	{
		Orthogonal,
		Parallel,
		Horizontal,
		Vertical
	}

	public enum TextFieldType
	{
		Normal,
		Paren,
		Bracket
	}

	public enum TextPlacement
	{
		BeforeStart,
		Start,
		AfterStart,
		Middle,
		BeforeEnd,
		End,
		AfterEnd
	}

	public enum TextPosition
	{
		Above,
		Below,
		Through
	}

	public enum TextSelectionMode
	{
		Stream,
		Box
	}

	public enum UserLevel
	{
		NewUser,
		Advanced,
		Expert
	}

	public enum VisibilityType
	{
		NotApplicable,
		Private,
		Protected,
		ProtectedInternal,
		Internal,
		Public
	}

	public enum VisualStudioVersion
	{
		Unknown = -1,
		VS2002 = 1,
		VS2003 = 2,
		VS2005 = 3,
		VS2008 = 4,
		[Obsolete("Use VisualStudioVersion.VS2008")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		Orcas = 4,
		VS2010 = 5
	}

	public enum VisualizerType
	{
		Simple,
		WithProgressBar,
		WithProgressBarAndAbort
	}
}
