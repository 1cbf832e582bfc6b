/*
 * Describes one structural change in a source file as a level, a change kind, a visibility and up
 * to two elements. FromCodeDifference is the main path: it classifies a CodeDifference's level
 * first, then its change kind, then its visibility, which depends on the level, and finally copies
 * the difference's element or elements into NewElement and ModifiedElement according to the change
 * kind. The classification helpers are static and keep no state; only the two element properties
 * can change after construction.
 */
using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public class StructureChangedEventArgs
	{
		#region Private variables

		private SourceFile _File;
		private LevelType _Level;
		private ChangeType _Change;
		private VisibilityType _Visibility;
		/// <summary>
		/// When built by FromCodeDifference, an addition sets only _NewElement, a removal sets only
		/// _ModifiedElement, and a modification sets both.
		/// </summary>
		private IElement _NewElement;
		private IElement _ModifiedElement;

		#endregion

		public StructureChangedEventArgs(SourceFile file, LevelType level, ChangeType change, VisibilityType visibility, IElement newElement, IElement modifiedElement)
		{
			_File = file;
			_Level = level;
			_Change = change;
			_Visibility = visibility;
			_NewElement = newElement;
			_ModifiedElement = modifiedElement;
		}

		/// <summary>
		/// Leaves both elements null; FromCodeDifference uses this form and fills them in
		/// afterwards through the setters.
		/// </summary>
		public StructureChangedEventArgs(SourceFile file, LevelType level, ChangeType change, VisibilityType visibility)
			: this(file, level, change, visibility, null, null)
		{
		}

		#region Private static members

		/// <summary>
		/// Only added and removed nodes get their own kind; the listed kinds and any value not
		/// named here count as a modification.
		/// </summary>
		private static ChangeType GetChangeType(CodeDifference difference)
		{
			switch (difference.Difference)
			{
				case CodeDifferenceType.InsideMember:
				case CodeDifferenceType.NodeRelatedChanges:
				case CodeDifferenceType.PositionalChanges:
					return ChangeType.Modification;

				case CodeDifferenceType.NodeRemoved:
					return ChangeType.Removal;

				case CodeDifferenceType.NodeAdded:
					return ChangeType.Addition;

				default:
					return ChangeType.Modification;
			}
		}

		/// <summary>
		/// Namespaces count as types here, which GetLevelType relies on to tell top-level types
		/// from nested ones. A null element is not a type.
		/// </summary>
		private static bool IsType(IElement element)
		{
			if (element == null)
				return false;
			LanguageElementType elementType = element.ElementType;
			switch (elementType)
			{
				case LanguageElementType.Class:
				case LanguageElementType.Namespace:
				case LanguageElementType.Struct:
				case LanguageElementType.Interface:
				case LanguageElementType.Enum:
				case LanguageElementType.Module:
				case LanguageElementType.Delegate:
				case LanguageElementType.ManagedClass:
				case LanguageElementType.ManagedStruct:
					return true;

				default:
					return false;
			}
		}

		private static bool IsMember(LanguageElementType elementType)
		{
			switch (elementType)
			{
				case LanguageElementType.Method:
				case LanguageElementType.Event:
				case LanguageElementType.Indexer:
					return true;
				case LanguageElementType.Variable:
				case LanguageElementType.Property:
					return true;
				case LanguageElementType.Field:
					return true;

				default:
					return false;
			}
		}

		/// <summary>
		/// A null element means the change sits inside a member. Members are checked before types.
		/// A class whose parent is a namespace is Type, and a class inside a class is NestedType.
		/// Anything that is neither a member nor a type is File level.
		/// </summary>
		private static LevelType GetLevelType(IElement element)
		{
			if (element == null)
				return LevelType.InsideMember;
			if (IsMember(element.ElementType))
				return LevelType.Member;
			if (IsType(element))
			{
				if (IsType(element.Parent) && element.Parent.ElementType != LanguageElementType.Namespace)
					return LevelType.NestedType;
				return LevelType.Type;
			}
			return LevelType.File;
		}

		/// <summary>
		/// Changes inside a member body and positional changes are reported at InsideMember level,
		/// whatever their element is.
		/// </summary>
		private static LevelType GetLevelType(CodeDifference difference)
		{
			switch (difference.Difference)
			{
				case CodeDifferenceType.InsideMember:
				case CodeDifferenceType.PositionalChanges:
					return LevelType.InsideMember;

				default:
					return GetLevelType(difference.Element);
			}
		}

		/// <summary>
		/// Visibility applies only to IMemberElement elements above the inside-member level; any
		/// visibility not mapped below falls back to NotApplicable.
		/// </summary>
		private static VisibilityType GetVisibilityType(CodeDifference difference, LevelType levelType)
		{
			IMemberElement member = difference.Element as IMemberElement;
			if (levelType == LevelType.InsideMember || member == null)
				return VisibilityType.NotApplicable;

			switch (member.Visibility)
			{
				case MemberVisibility.Private:
					return VisibilityType.Private;
				case MemberVisibility.Protected:
					return VisibilityType.Protected;
				case MemberVisibility.ProtectedInternal:
					return VisibilityType.ProtectedInternal;
				case MemberVisibility.Public:
					return VisibilityType.Public;
				case MemberVisibility.Internal:
					return VisibilityType.Internal;
				default:
					return VisibilityType.NotApplicable;
			}
		}

		/// <summary>
		/// The level is computed before the visibility because visibility uses it. For a
		/// modification, NewElement comes from the difference's NewElement and ModifiedElement from
		/// its Element.
		/// </summary>
		public static StructureChangedEventArgs FromCodeDifference(SourceFile file, CodeDifference difference)
		{
			LevelType level = GetLevelType(difference);
			ChangeType change = GetChangeType(difference);
			VisibilityType visibility = GetVisibilityType(difference, level);
			StructureChangedEventArgs e = new StructureChangedEventArgs(file, level, change, visibility);
			switch (change)
			{
				case ChangeType.Addition:
					e.NewElement = difference.Element;
					break;

				case ChangeType.Removal:
					e.ModifiedElement = difference.Element;
					break;

				case ChangeType.Modification:
					e.NewElement = difference.NewElement;
					e.ModifiedElement = difference.Element;
					break;
			}
			return e;
		}

		#endregion

		#region Public members

		public SourceFile File
		{
			get { return _File; }
		}

		/// <summary>
		/// Returns an empty string rather than null when no file was given.
		/// </summary>
		public string Path
		{
			get
			{
				if (_File == null)
					return string.Empty;
				return _File.Name;
			}
		}

		public IElement NewElement
		{
			get { return _NewElement; }
			set { _NewElement = value; }
		}
		public IElement ModifiedElement
		{
			get { return _ModifiedElement; }
			set { _ModifiedElement = value; }
		}

		public LevelType Level
		{
			get { return _Level; }
		}

		public ChangeType Change
		{
			get { return _Change; }
		}

		public VisibilityType Visibility
		{
			get { return _Visibility; }
		}

		#endregion
	}
}
