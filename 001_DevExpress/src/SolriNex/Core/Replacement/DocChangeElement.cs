/*
 * Collects the Change objects aimed at one document (an open TextDocument or, when there is none,
 * a parsed SourceFile on disk) and runs them once. ApplyChanges can reparse first. It then finds
 * the method, property or accessor around the first change and binds that range to the document.
 * Next it clears every change's links and executes the changes in insertion order. While each
 * change runs, the other zero-length changes inside its range are made fully pushable, and their
 * options are restored afterward. The bound range is then formatted if FormatNecessity is set, and
 * _TextWasChanged blocks a second ApplyChanges or FormFileChanges.
 */
using System;
using System.Collections;
using System.ComponentModel;
using DevExpress.ZenmeRix.TextBuffers;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core.Replacement
{
	public class DocChangeElement : IDocChangeElement
	{
		private DevExpress.SolriNex.StructuralParser.SourceFile _DiskFile;
		private TextDocument _Document;
		/// <summary>
		/// Linked-identifier lists keyed by link text and filled lazily by GetDefaultLinksList, so
		/// changes that ask for the same text share one list.
		/// </summary>
		private Hashtable _DefaultLinkLists;
		private string _DocumentFullName;
		private ChangeCollection _Changes;
		/// <summary>
		/// Set in the finally block of ApplyChanges; once true, ApplyChanges returns at once and
		/// FormFileChanges returns an empty collection.
		/// </summary>
		private bool _TextWasChanged;
		private bool _FormatNecessity;
		private bool _SingleParsing;

		/// <summary>
		/// Changes whose push options BeginUpdate altered for the change now executing; EndUpdate
		/// restores them and empties this list.
		/// </summary>
		ChangeCollection _ModifiedChanges;


		private DocChangeElement ()
		{
			_TextWasChanged = false;
			_FormatNecessity = false;
			_SingleParsing = false;
			_DefaultLinkLists = new Hashtable();
		}

		public DocChangeElement (TextDocument document) : this ()
		{
			_Document = document;
			_DocumentFullName = document.FullName;
			_Changes = new ChangeCollection();
			_ModifiedChanges = new ChangeCollection();
		}

		/// <summary>
		/// Disk form: with no TextDocument, IsDiscChange is true and FileNode returns diskFile;
		/// formatting and link-list creation are skipped because both need _Document.
		/// </summary>
		public DocChangeElement (DevExpress.SolriNex.StructuralParser.SourceFile diskFile) : this ()
		{
			_Document = null;
			_DiskFile = diskFile;
			_DocumentFullName = diskFile.Name;
			_Changes = new ChangeCollection();
			_ModifiedChanges = new ChangeCollection();
		}

		private bool IsDocumentValid ()
		{
			if (_Document == null) return false;
			// Valid only while this exact instance is still among the open text documents; the
			// match is by reference, not by name.
			foreach (TextDocument doc in SolriNex.Documents.AllTextDocuments)
			{
				if (doc == _Document) return true;
			}
			return false;
		}

		/// <summary>
		/// Returns the element itself if it is a method, property or accessor. Otherwise it returns
		/// the nearest enclosing method, then property, then event accessor, in that order of
		/// preference.
		/// </summary>
		private DevExpress.SolriNex.StructuralParser.LanguageElement GetParentMethodOrProperty (DevExpress.SolriNex.StructuralParser.LanguageElement element)
		{
			if (element == null) return null;
			if ((element is DevExpress.SolriNex.StructuralParser.Method) || (element is DevExpress.SolriNex.StructuralParser.Property) || (element is DevExpress.SolriNex.StructuralParser.Accessor)) return element;
			DevExpress.SolriNex.StructuralParser.Method method = element.GetParentMethod();
			if (method != null) return method;
			DevExpress.SolriNex.StructuralParser.Property property = element.GetParentProperty();
			if (property != null) return property;
			DevExpress.SolriNex.StructuralParser.Accessor evAccessor = element.GetParentEventAccessor();
			if (evAccessor != null) return evAccessor;
			return null;
		}

		private ILinkedIdentifierList CreateNewLinkList ()
		{
			ILinkedIdentifierList result = null;
			if (_Document == null) return result;
			ILinkedIdentifierStorage storage = SolriNex.LinkedIdentifiers.GetStorage(_Document);
			if (storage == null)
				return result;
			result = storage.NewList();
			result.Options = LinkedIdentifierListOptions.AllowsOne;
			return result;
		}

		/// <summary>
		/// Only the member enclosing the start of the first change is used, so later changes
		/// elsewhere don't widen the range. Any failed lookup yields SourceRange.Empty, which turns
		/// formatting off in FormatCode.
		/// </summary>
		private DevExpress.SolriNex.StructuralParser.SourceRange GetFormatRange ()
		{
			DevExpress.SolriNex.StructuralParser.SourceRange result = DevExpress.SolriNex.StructuralParser.SourceRange.Empty;
			if (FileNode == null) return result;
			if (_Changes == null || _Changes.Count == 0) return result;
			DevExpress.SolriNex.StructuralParser.SourceRange rng = _Changes[0].GetChangeRange();
			if (rng.Start == DevExpress.SolriNex.StructuralParser.SourcePoint.Empty) return result;
			DevExpress.SolriNex.StructuralParser.LanguageElement element = FileNode.GetChildAt(rng.Start);
			if (element == null) return result;
			DevExpress.SolriNex.StructuralParser.LanguageElement meth = GetParentMethodOrProperty(element);
			if (meth == null) return result;
			return meth.Range;
		}

		private void FormatCode (DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			if (!_FormatNecessity || range == DevExpress.SolriNex.StructuralParser.SourceRange.Empty || _Document == null) return;
			_Document.Format(range);
		}

		/// <summary>
		/// Empty or zero-length inputs are ignored. Otherwise the result runs from the earlier
		/// start to the later end of the two logical ranges; for example, (2,5)-(2,9) and
		/// (4,1)-(4,3) give (2,5)-(4,3).
		/// </summary>
		private DevExpress.SolriNex.StructuralParser.SourceRange CombineRanges (DevExpress.SolriNex.StructuralParser.SourceRange first, DevExpress.SolriNex.StructuralParser.SourceRange second)
		{
			if (first == DevExpress.SolriNex.StructuralParser.SourceRange.Empty && second == DevExpress.SolriNex.StructuralParser.SourceRange.Empty)
				return DevExpress.SolriNex.StructuralParser.SourceRange.Empty;
			if (first == DevExpress.SolriNex.StructuralParser.SourceRange.Empty || first.Start == first.End)
				return second;
			if (second == DevExpress.SolriNex.StructuralParser.SourceRange.Empty || second.Start == second.End)
				return first;
			first = first.LogicalRange;
			second = second.LogicalRange;
			DevExpress.SolriNex.StructuralParser.SourcePoint begin = first.Start;
			if (second.Start < begin)
				begin = second.Start;
			DevExpress.SolriNex.StructuralParser.SourcePoint end = first.End;
			if (second.End > end)
				end = second.End;
			return new DevExpress.SolriNex.StructuralParser.SourceRange(begin, end);
		}

		/// <summary>
		/// Picks the zero-length (insertion-point) changes lying inside range. The change that owns
		/// range can appear here too; BeginUpdate filters it out.
		/// </summary>
		private ChangeCollection GetSinglePointChanges (DevExpress.SolriNex.StructuralParser.SourceRange range)
		{
			ChangeCollection result = new ChangeCollection();
			if (range.IsEmpty) return result;
			for (int i = 0; i < _Changes.Count; i++)
			{
				DevExpress.SolriNex.StructuralParser.SourceRange curr = _Changes[i].GetChangeRange();
				if (curr.Start == curr.End)
				{
					if (range.Contains(curr))
						result.Add(_Changes[i]);
				}
			}
			return result;
		}

		/// <summary>
		/// Clears the previous set first. Then it saves the push options of every other
		/// insertion-point change inside this change's range, makes each one totally pushable and
		/// records it so EndUpdate can restore it.
		/// </summary>
		private void BeginUpdate (Change change)
		{
			_ModifiedChanges.Clear();
			if (change == null)
				return;
			DevExpress.SolriNex.StructuralParser.SourceRange range = change.GetChangeRange();
			ChangeCollection pointAdds = GetSinglePointChanges(range);
			if (pointAdds == null)
				return;
			for (int i = 0; i < pointAdds.Count; i++)
				if (pointAdds[i] != change)
				{
					pointAdds[i].SavePushOptions();
					pointAdds[i].MakeTotallyPushable();
					_ModifiedChanges.Add(pointAdds[i]);
				}
		}

		private void EndUpdate ()
		{
			if (_ModifiedChanges == null || _ModifiedChanges.Count == 0)
				return;
			// The finally block empties the list even if a restore throws, so one change's set
			// never carries over to the next.
			try
			{
				for (int i = 0; i < _ModifiedChanges.Count; i++)
					_ModifiedChanges[i].RestoreDefaultPushOptions();
			}
			finally
			{
				_ModifiedChanges.Clear();
			}
		}

		/// <summary>
		/// BeginUpdate and EndUpdate are paired by try/finally, so altered push options are
		/// restored even when Execute throws.
		/// </summary>
		private void ExecuteCustomChange (Change change, DocChangeContext context)
		{
			if (change == null)
				return;
			BeginUpdate(change);
			try
			{
				change.Execute(context);
			}
			finally
			{
				EndUpdate();
			}
		}

		public void AddChange (Change change)
		{
			if (change == null) return;
			_Changes.Add(change);
		}

		public void ApplyChanges ()
		{
			ApplyChanges(null);
		}

		public void ApplyChanges (DocChangeContext context)
		{
			if (_TextWasChanged)
				return;
			// The reparse happens only when no context is given and SingleParsing is set, and it
			// runs before GetFormatRange looks up the enclosing member in FileNode.
			if (context == null && _SingleParsing)
				SolriNex.Source.ParseIfTextChanged();
			DevExpress.SolriNex.StructuralParser.SourceRange formatRange = GetFormatRange();
			// Binding keeps the member range in step with the edits the changes make, so the later
			// format covers its new extent; disk changes skip this.
			if (_Document != null && formatRange != DevExpress.SolriNex.StructuralParser.SourceRange.Empty)
				formatRange.BindToCode (_Document);
			try
			{
				// Links are cleared for all changes before any change executes, rather than one
				// change at a time.
				for (int i = 0; i < _Changes.Count; i++)
					_Changes[i].ClearLinks();
				for (int i = 0; i < _Changes.Count; i++)
					ExecuteCustomChange(_Changes[i], context);
			}
			finally
			{
				// Binding is dropped before formatting, and formatting (where FormatNecessity asks
				// for it) plus the done flag run even if a change throws.
				if (!formatRange.IsEmpty && formatRange.IsBoundToCode)
					formatRange.RemoveBinding();
				FormatCode(formatRange);
				_TextWasChanged = true;
			}
		}

		/// <summary>
		/// Saves and then overrides the push options of every change; RestoreDefaultPushOptions
		/// undoes this.
		/// </summary>
		public void MakeTotallyPushable()
		{
			for (int i = 0; i < _Changes.Count; i++)
			{
				_Changes[i].SavePushOptions();
				_Changes[i].MakeTotallyPushable();
			}
		}

		public void RestoreDefaultPushOptions()
		{
			for (int i = 0; i < _Changes.Count; i++)
				_Changes[i].RestoreDefaultPushOptions();
		}

		/// <summary>
		/// Switches to a new document instance and rebinds every change to it; a null argument
		/// leaves the element unchanged.
		/// </summary>
		public void RefreshDocument (TextDocument newDocument)
		{
			if (newDocument == null) return;
			_Document = newDocument;
			for (int i = 0; i < _Changes.Count; i++)
				_Changes[i].BindToCode();
		}

		/// <summary>
		/// Null or empty text returns null. The first request for a text creates and caches a list;
		/// if none can be made (a disk change, or no storage) nothing is cached, so a later call
		/// tries again.
		/// </summary>
		public ILinkedIdentifierList GetDefaultLinksList (string linkText)
		{
			if (linkText == null || linkText == string.Empty || _DefaultLinkLists == null)
				return null;
			if (!_DefaultLinkLists.ContainsKey(linkText))
			{
				ILinkedIdentifierList llist = CreateNewLinkList();
				if (llist == null) return null;
				_DefaultLinkLists.Add(linkText, llist);
			}
			return _DefaultLinkLists[linkText] as ILinkedIdentifierList;
		}

		#region File Changes support

		/// <summary>
		/// Only SetTextChange entries contribute file changes; other kinds of change are skipped.
		/// Once ApplyChanges has run, the result is empty.
		/// </summary>
		[EditorBrowsable (EditorBrowsableState.Never)]
		public FileChangeCollection FormFileChanges(DocChangeContext context)
		{
			FileChangeCollection result = new FileChangeCollection();
			if (_TextWasChanged) return result;
			for (int i = 0; i < _Changes.Count; i++)
			{
				SetTextChange stc = _Changes[i] as SetTextChange;
				if (stc != null)
					stc.AddFileChanges(result, context);
			}
			return result;
		}

		#endregion

		/// <summary>
		/// Union, via CombineRanges, of the non-empty ranges of all SetTextChange entries; Empty
		/// when there are none.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.SourceRange GetChangesRange()
		{
			DevExpress.SolriNex.StructuralParser.SourceRange result = DevExpress.SolriNex.StructuralParser.SourceRange.Empty;
			if (_Changes == null || _Changes.Count == 0) return result;
			for (int i = 0; i < _Changes.Count; i++)
			{
				SetTextChange stc = _Changes[i] as SetTextChange;
				if (stc != null)
					if (!stc.Range.IsEmpty)
						result = CombineRanges(result, stc.Range);
			}
			return result;
		}

		/// <summary>
		/// New texts of the SetTextChange entries in insertion order, with empty ones skipped,
		/// joined as lines.
		/// </summary>
		public string GetChangesText()
		{
			if (_Changes == null || _Changes.Count == 0) return string.Empty;
			System.Collections.Specialized.StringCollection sc = new System.Collections.Specialized.StringCollection();
			for (int i = 0; i < _Changes.Count; i++)
			{
				SetTextChange stc = _Changes[i] as SetTextChange;
				if (stc != null && stc.NewText != string.Empty)
					sc.Add(stc.NewText);
			}
			return SolriNex.StrUtil.JoinLines(sc);
		}

		/// <summary>
		/// Bundles the document, the combined range and the joined text, plus whether ApplyChanges
		/// has already run.
		/// </summary>
		public TextChangeArgs GetTextChangeArgs ()
		{
			DevExpress.SolriNex.StructuralParser.SourceRange range = GetChangesRange();
			string newText = GetChangesText();
			TextChangeArgs result = new TextChangeArgs(_Document, range, newText);
			result.TextWasChanged = _TextWasChanged;
			return result;
		}

		/// <summary>
		/// Concatenates the edit points of each change in change order, skipping changes that
		/// return null.
		/// </summary>
		public ArrayList GetEditPoints()
		{
			ArrayList result = new ArrayList();
			if (_Changes == null || _Changes.Count == 0) return result;
			for (int i = 0; i < _Changes.Count; i++)
			{
				ArrayList local = _Changes[i].GetEditPoints();
				if (local != null) result.AddRange(local);
			}
			return result;
		}

		public TextDocument Document { get { return _Document; } }
		public bool IsDiscChange { get { return _Document == null; } }
		/// <summary>
		/// A disk change returns its stored SourceFile; otherwise the document's current file node
		/// is returned, or null if that node is not a SourceFile.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.SourceFile FileNode
		{
			get
			{
				if (IsDiscChange)
					return _DiskFile;
				return _Document.FileNode as DevExpress.SolriNex.StructuralParser.SourceFile;
			}
		}
		public string DocumentFullName { get { return _DocumentFullName; } }
		public bool DocumentIsValid { get { return IsDocumentValid(); } }
		public ChangeCollection Changes { get { return _Changes; } }
		public bool FormatNecessity { get { return _FormatNecessity; } set { _FormatNecessity = value; } }
		public bool SingleParsing { get { return _SingleParsing; } set { _SingleParsing = value; } }
	}

}
