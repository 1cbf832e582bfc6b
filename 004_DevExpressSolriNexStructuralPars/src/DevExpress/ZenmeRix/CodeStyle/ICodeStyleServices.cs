/*
 * Exposes code-style settings as one interface. It holds switches for formatting during specific
 * editing actions, default visibility per member kind, prefix and suffix strings for locals,
 * parameters and fields, and name checks for those three kinds. It also hands out the formatting
 * service and has one settable flag. The obsolete Scope-suffixed members point to their
 * Scope-prefixed replacements.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.StructuralParser.CodeStyle.Formatting;

namespace DevExpress.ZenmeRix.CodeStyle
{
	public interface ICodeStyleServices
	{
		bool SuppressDefaultAccessModifiers { get; }
		/// <summary>
		/// Each Format* flag is a separate member, so adding an editing action means adding a
		/// member that every implementer must supply.
		/// </summary>
		bool FormatTemplate { get; }
		bool FormatSmartPaste { get; }
		bool FormatDuplicateLine { get; }
		bool FormatMultiLineEmbedding { get; }
		bool FormatSingleLineEmbedding { get; }
		bool FormatAutoDeclaration { get; }
		bool FormatCodeLibraryClip { get; }
		bool FormatRefactoring { get; }
		bool FormatSelectionInversion { get; }

		MemberVisibility ScopeField { get; }
		MemberVisibility ScopeConstant { get; }
		MemberVisibility ScopeMethod { get; }
		MemberVisibility ScopeProperty { get; }
		MemberVisibility ScopeEvent { get; }
		MemberVisibility ScopeType { get; }
		MemberVisibility ScopeNestedType { get; }

		string PrefixLocal { get; }
		string SuffixLocal { get; }
		string PrefixParam { get; }
		string SuffixParam { get; }
		string PrefixField { get; }
		string SuffixField { get; }

		bool HasLocalStyle(string name);
		bool HasFieldStyle(string name);
		bool HasParamStyle(string name);

		IFormattingService Formatting { get; }
		/// <summary>
		/// UseMemberSections is the only member with a setter, so callers can change it through
		/// this interface.
		/// </summary>
		bool UseMemberSections { get; set; }

		/// <summary>
		/// Obsolete members stay in the interface, so implementers must still provide them; callers
		/// get a compiler warning naming the replacement.
		/// </summary>
		[Obsolete("Use ScopeField instead.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		MemberVisibility FieldScope { get; }

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use ScopeConstant instead.")]
		MemberVisibility ConstantScope { get; }

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use ScopeMethod instead.")]
		MemberVisibility MethodScope { get; }

		[Obsolete("Use ScopeProperty instead.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		MemberVisibility PropertyScope { get; }

		[Obsolete("Use ScopeEvent instead.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		MemberVisibility EventScope { get; }

		[Obsolete("Use ScopeType instead.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		MemberVisibility TypeScope { get; }

		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Use ScopeNestedType instead.")]
		MemberVisibility NestedTypeScope { get; }
	}
}
