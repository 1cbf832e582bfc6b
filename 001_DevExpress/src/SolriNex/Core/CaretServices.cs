/*
 * Exposes caret queries and edits by looking up the active text view on each call and forwarding
 * to that view's caret, so almost no editing state lives here. The caret SourcePoint and the
 * thirteen On... declaration, method and property tests are cached in value-and-flag field pairs.
 * Those pairs stay valid until the CaretMoved event, subscribed in InitializeService, clears every
 * flag. The snippet and current-statement tests skip the view wrapper and ask the native text
 * manager for line markers, testing each marker's span against the native caret position. Most
 * members after those are obsolete aliases that forward to the current names.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using DevExpress.ZenmeRix.Utils;
using DevExpress.ZenmeRix.Win32;
using DevExpress.ZenmeRix.Interop;
using DevExpress.SolriNex.Interop;
using Microsoft.VisualStudio.Shell.Interop;
using Microsoft.VisualStudio.TextManager.Interop;
using DevExpress.ZenmeRix.Platform;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Caret facade over the active text view. Nearly every member fetches
	/// SolriNex.TextViews.Active on each call and, when there is none, does nothing or returns a
	/// neutral value: -1 for positions, '\0' for chars, string.Empty for text, false for tests,
	/// Point.Empty for screen points.
	/// </summary>
	public sealed class CaretServices : Service
	{
		/// <summary>
		/// Native marker type IDs that InCodeSnippetField checks in this order; each is cast to int
		/// before it is passed to the buffer's marker enumeration.
		/// </summary>
		private const MARKERTYPE SnippetFieldMarker = (MARKERTYPE)16;
		private const MARKERTYPE SnippetTextMarker = (MARKERTYPE)32;
		private const MARKERTYPE SnippetManagedMarker = (MARKERTYPE)15;
		private const MARKERTYPE SnippetReferenceMarker = (MARKERTYPE)26;

		internal CaretServices()
		{
		}

		protected internal override void InitializeService(InitializeCause cause)
		{
			base.InitializeService(cause);
			// This subscription is the only thing in this class that clears the cached SourcePoint
			// and On... answers; without it each would keep the first value it computed.
			EventNexus.CaretMoved += new CaretMovedEventHandler(EventNexus_CaretMoved);
		}

		protected internal override void FinalizeService(FinalizeCause cause)
		{
			// Removing a freshly built delegate works because delegates compare equal by target
			// and method, and it mirrors InitializeService by undoing the subscription before the
			// base class finalizes.
			EventNexus.CaretMoved -= new CaretMovedEventHandler(EventNexus_CaretMoved);
			base.FinalizeService(cause);
		}

		protected internal override string Name
		{
			get
			{
				return "Caret";
			}
		}

		/// <summary>
		/// Builds a DTE edit point at the selection's active point, which is the end of the
		/// selection that moves with the caret. It returns null when there is no active text
		/// document or no selection object, and each call creates a new edit point.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		internal EnvDTE.EditPoint CreateCaretEditPoint()
		{
			TextDocument textDocument = SolriNex.Documents.ActiveTextDocument;
			if (textDocument == null)
				return null;

			EnvDTE.TextSelection textSelection = textDocument.TextDocumentObject.Selection;
			if (textSelection != null)
				return textSelection.ActivePoint.CreateEditPoint();
			else
				return null;
		}


		public void DeleteLeft(int count)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Caret.DeleteLeft(count);
		}

		public void DeleteRight(int count)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Caret.DeleteRight(count);
		}

		/// <summary>
		/// Returns the count reported by the caret, or 0 rather than -1 when no view is active.
		/// </summary>
		public int DeleteLeftWhiteSpace()
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return 0;
			return textView.Caret.DeleteLeftWhiteSpace();
		}

		public int DeleteRightWhiteSpace()
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return 0;
			return textView.Caret.DeleteRightWhiteSpace();
		}

		/// <summary>
		/// Both out parameters are assigned on every path, as C# requires, so callers can read them
		/// even when no view exists.
		/// </summary>
		public void GetSurroundingCharacters(out char leftChar, out char rightChar)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
			{
				leftChar = '\0';
				rightChar = '\0';
				return;
			}
			textView.Caret.GetSurroundingChars(out leftChar, out rightChar);
		}

		public void GetSurroundingText(out string leftText, out string rightText)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
			{
				leftText = string.Empty;
				rightText = string.Empty;
				return;
			}
			textView.Caret.GetSurroundingText(out leftText, out rightText);
		}

		/// <summary>
		/// Like the parameterless overload, but the caret is asked for the left and right text
		/// bounded by the two given points instead of by its default extent.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void GetSurroundingText(SourcePoint startPoint, SourcePoint endPoint, out string leftText, out string rightText)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
			{
				leftText = string.Empty;
				rightText = string.Empty;
				return;
			}
			textView.Caret.GetSurroundingText(startPoint, endPoint, out leftText, out rightText);
		}

		public void Insert(char ch, bool moveCaret)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Caret.Insert(ch, moveCaret);
		}

		public void Insert(char ch)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Caret.Insert(ch);
		}

		public void Insert(string text, bool moveCaret)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Caret.Insert(text, moveCaret);
		}

		public void Insert(string text)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Caret.Insert(text);
		}

		/// <summary>
		/// Reuses the bounded GetSurroundingText, so with no active view both strings are empty and
		/// the answer is whatever StrUtil.InsideParens gives for two empty strings.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool InsideParensInBlock(SourcePoint startPoint, SourcePoint endPoint)
		{
			string leftText, rightText;
			GetSurroundingText(startPoint, endPoint, out leftText, out rightText);
			return SolriNex.StrUtil.InsideParens(leftText, rightText);
		}

		public void MoveTo(SourcePoint point, bool extend)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Caret.MoveTo(point, extend);
		}

		/// <summary>
		/// Each short MoveTo overload forwards to its extend overload with false, so only the three
		/// extend overloads touch the view.
		/// </summary>
		public void MoveTo(SourcePoint point)
		{
			this.MoveTo(point, false);
		}

		public void MoveTo(int line, int column, bool extend)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Caret.MoveTo(line, column, extend);
		}

		public void MoveTo(int line, int column)
		{
			this.MoveTo(line, column, false);
		}

		public void MoveTo(int position, bool extend)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Caret.MoveTo(position, extend);
		}

		public void MoveTo(int position)
		{
			this.MoveTo(position, false);
		}

		public void MoveLeft(int numChars)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Caret.MoveLeft(numChars);
		}

		public void MoveRight(int numChars)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Caret.MoveRight(numChars);
		}

		public void MoveToEndOfLine()
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Caret.MoveToEndOfLine();
		}

		public void MoveToStartOfLine()
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Caret.MoveToStartOfLine();
		}

		public void MoveOutOfVirtualSpace()
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			textView.Caret.MoveOutOfVirtualSpace();
		}

		/// <summary>
		/// Hide and Show call the native caret functions directly and, unlike the other members, do
		/// not look for an active view first.
		/// </summary>
		public void Hide()
		{
			DevExpress.SolriNex.Win32.NativeMethods.HideCaret();
		}

		public void Show()
		{
			DevExpress.SolriNex.Win32.NativeMethods.ShowCaret();
		}

		private bool TextSpanContains(TextSpan span, int line, int index)
		{
			int startLine = span.iStartLine;
			int startIndex = span.iStartIndex;
			int endLine = span.iEndLine;
			int endIndex = span.iEndIndex;
			// Spans can arrive with the end before the start, so both line and index are swapped
			// together to keep each pair intact.
			if ((endLine < startLine) || (endLine == startLine && endIndex < startIndex))
			{
				int swapInt = startLine;
				startLine = endLine;
				endLine = swapInt;

				swapInt = startIndex;
				startIndex = endIndex;
				endIndex = swapInt;
			}

			// Both ends are inclusive: a point exactly on the start or end index counts as inside.
			if (startLine > line)
				return false;
			if (endLine < line)
				return false;
			if (startLine == line && startIndex > index)
				return false;
			if (endLine == line && endIndex < index)
				return false;

			return true;
		}

		/// <summary>
		/// Enum overload that casts the marker type to its int ID and defers to the int overload.
		/// </summary>
		private bool CheckMarkerType(MARKERTYPE type, int line, int column, IVsTextLines buffer)
		{
			return this.CheckMarkerType(unchecked((int)type), line, column, buffer);
		}

		/// <summary>
		/// Throws on a null buffer, but returns false, never throws, when the native enumeration or
		/// count fails. It enumerates the markers of one type and stops at the first whose current
		/// span contains the line and column.
		/// </summary>
		private bool CheckMarkerType(int markerType, int line, int column, IVsTextLines buffer) 
		{
			if (buffer == null)
				throw new ArgumentNullException("buffer");
			IVsEnumLineMarkers enumMarkers;
			// The span arguments are all zero and the flag argument is 1; the marker type is what
			// narrows the enumeration, and each marker's span is then tested here.
			int result = buffer.EnumMarkers(0, 0, 0, 0, markerType, 1, out enumMarkers);
			if (HResult.Failed(result) || (enumMarkers == null))
				return false;
			int numMarkers;
			result = enumMarkers.GetCount(out numMarkers);
			if (HResult.Failed(result) || (numMarkers <= 0))
				return false;
			// The loop runs GetCount times, so a failed Next skips only that slot and the
			// remaining markers are still checked.
			for (int i = 0; i < numMarkers; i++)
			{
				IVsTextLineMarker marker;
				result = enumMarkers.Next(out marker);
				if (HResult.Failed(result))
					continue;
				// GetCurrentSpan fills a caller-supplied array, so a one-element array is
				// allocated per marker to receive the span.
				TextSpan[] spanArray = new TextSpan[1];
				marker.GetCurrentSpan(spanArray);
				if (this.TextSpanContains(spanArray[0], line, column))
					return true;
			}
			return false;
		}

		/// <summary>
		/// True when the caret sits in any of the four snippet marker types. This works on the
		/// native IVsTextView caret position, not SolriNex's TextView. It returns false below the
		/// version checked here and on any failed call.
		/// </summary>
		public bool InCodeSnippetField() 
		{
			VisualStudioVersion ignore = SolriNex.VSSettings.VisualStudioVersion;
			if (!SolriNex.VSSettings.VersionAtLeast(VisualStudioVersion.VS2005))
				return false;
			IVsTextView textView;
			// The true argument asks for the view that has focus, and the null buffer accepts a
			// view on any buffer; without a focused view the test returns false.
			int result = VisualStudioServices.VsTextManager.GetActiveView(Unmanaged.TrueAsInt32, null, out textView);
			if (HResult.Failed(result) || (textView == null))
				return false;
			IVsTextLines textLines;
			result = textView.GetBuffer(out textLines);
			if (HResult.Failed(result) || (textLines == null))
				return false;
			int line, column;
			// Line and column come from the native view, so they match the coordinates of the
			// marker spans they are compared with.
			result = textView.GetCaretPos(out line, out column);
			if (HResult.Failed(result))
				return false;
			// The four marker types are tried in turn and the first match returns true, so later
			// types are only enumerated when earlier ones miss.
			if (this.CheckMarkerType(SnippetFieldMarker, line, column, textLines))
				return true;
			if (this.CheckMarkerType(SnippetTextMarker, line, column, textLines))
				return true;
			if (this.CheckMarkerType(SnippetManagedMarker, line, column, textLines))
				return true;
			if (this.CheckMarkerType(SnippetReferenceMarker, line, column, textLines))
				return true;
			return false;
		}

		public bool InCurrentStatementMarker()
		{
			VisualStudioVersion ignore = SolriNex.VSSettings.VisualStudioVersion;
			if (!SolriNex.VSSettings.VersionAtLeast(VisualStudioVersion.VS2005))
				return false;
			IVsTextView textView;
			int result = VisualStudioServices.VsTextManager.GetActiveView(Unmanaged.TrueAsInt32, null, out textView);
			if (HResult.Failed(result) || (textView == null))
				return false;
			IVsTextLines textLines;
			result = textView.GetBuffer(out textLines);
			if (HResult.Failed(result) || (textLines == null))
				return false;
			int line, column;
			result = textView.GetCaretPos(out line, out column);
			if (HResult.Failed(result))
				return false;
			// Registered marker types get their numeric ID at run time, so the ID is looked up
			// from this GUID on each call before the same span check runs.
			int guidID = 0;
			Guid markerServiceGuid = new Guid("6D799B25-7F32-4173-A4EB-521827D4AE4F");
			result = VisualStudioServices.VsTextManager.GetRegisteredMarkerTypeID(ref markerServiceGuid, out guidID);
			if (HResult.Failed(result))
				return false;
			return this.CheckMarkerType(guidID, line, column, textLines);
		}

		[Obsolete("Do not use -- deprecated")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public EnvDTE.EditPoint Active
		{
			get { return CreateCaretEditPoint(); }
		}

		/// <summary>
		/// Read directly from the caret on each access, not cached, and -1 with no view.
		/// </summary>
		public int Line 
		{
			get
			{
				TextView textView = SolriNex.TextViews.Active;
				if (textView == null)
					return -1;
				return textView.Caret.Line;
			}
		}

		public int Offset
		{
			get
			{
				TextView textView = SolriNex.TextViews.Active;
				if (textView == null)
					return -1;
				return textView.Caret.Offset;
			}
		}

		/// <summary>
		/// Cache pair for the caret position: the flag is cleared by CaretMoved, and the next read
		/// refreshes the value from the active view or stores SourcePoint.Empty when there is none.
		/// </summary>
		private SourcePoint _CaretSourcePoint;
		private bool _CaretSourcePointValid;
		public SourcePoint SourcePoint
		{
			get
			{
				// When the cache is refreshed with no active view, the empty point is cached too
				// and is returned until the next caret move, even if a view becomes active
				// meanwhile.
				if (!_CaretSourcePointValid)
				{
					TextView textView = SolriNex.TextViews.Active;
					if (textView == null)
						_CaretSourcePoint = SourcePoint.Empty;
					else
						_CaretSourcePoint = textView.Caret.SourcePoint;
					_CaretSourcePointValid = true;
				}
				return _CaretSourcePoint;
			}
		}

		public int ViewColumn
		{
			get
			{
				TextView textView = SolriNex.TextViews.Active;
				if (textView == null) 
					return -1;
				return textView.Caret.ViewColumn;
			}
		}

		public bool AtEndOfWord
		{ 
			get
			{
				char left, right;
				GetSurroundingCharacters(out right, out left);
				return (SolriNex.Language.IsTrailingIdentifierChar(right) && !SolriNex.Language.IsTrailingIdentifierChar(left));
			}
		}

		public bool AtStartOfWord
		{ 
			get
			{
				char left, right;
				GetSurroundingCharacters(out right, out left);
				return (!SolriNex.Language.IsTrailingIdentifierChar(right) && SolriNex.Language.IsTrailingIdentifierChar(left));
			}
		}

		/// <summary>
		/// True only when the caret line equals a directive's start or end line; lines strictly
		/// between the two do not count.
		/// </summary>
		public bool AtCompilerDirective
		{
			get
			{
				CompilerDirectiveCollection directives = SolriNex.Source.CompilerDirectives;
				if ((directives == null) || (directives.Count == 0))
					return false;
				// With no active view Line is -1, which matches a directive only if it reports
				// line -1.
				int lineNumber = this.Line;
				foreach (CompilerDirective directive in directives)
				{
					if ((directive.StartLine == lineNumber) || (directive.EndLine == lineNumber))
						return true;
				}
				return false;
			}
		}

		/// <summary>
		/// Unlike the other members it also checks that the view's Caret is not null, and it
		/// converts the live caret point, not the cached SourcePoint.
		/// </summary>
		public Point ScreenPosition
		{
			get
			{
				TextView textView = SolriNex.TextViews.Active;
				if (textView != null && textView.Caret != null)
					return textView.GetScreenPoint(textView.Caret.SourcePoint);
				else
					return Point.Empty;
			}
		}

		/// <summary>
		/// InsideCode, InsideComment, InsideString and InsideXmlDocComment all go through Location,
		/// which asks the language service again on every read; none of them is cached.
		/// </summary>
		public bool InsideCode
		{
			get { return SolriNex.Language.IsCode(this.Location); }
		}

		public bool InsideComment
		{ 
			get { return SolriNex.Language.IsComment(this.Location); }
		}

		public bool InsideXmlDocComment
		{
			get { return (this.Location == CaretLocation.InDocComment); }
		}

		/// <summary>
		/// Classifies the caret's default surrounding text, so with no view it tests two empty
		/// strings.
		/// </summary>
		public bool InsideParens
		{
			get
			{
				string leftText, rightText;
				GetSurroundingText(out leftText, out rightText);
				return SolriNex.StrUtil.InsideParens(leftText, rightText);
			}
		}

		public bool InsideString
		{
			get { return SolriNex.Language.IsString(this.Location); }
		}

		public bool InsideVirtualSpace
		{
			get
			{
				TextView textView = SolriNex.TextViews.Active;
				if (textView == null)
					return false;
				return textView.Caret.InsideVirtualSpace;
			}
		}

		public CaretLocation Location
		{
			get { return SolriNex.Language.GetCaretLocation(); }
		}

		public bool OnEmptyLine
		{
			get
			{
				TextView textView = SolriNex.TextViews.Active;
				if (textView == null)
					return false;
				return textView.Caret.OnEmptyLine;
			}
		}

		/// <summary>
		/// Cache pair for whether an active declaration exists; like every On... pair it is
		/// recomputed only after CaretMoved clears the flag.
		/// </summary>
		private bool _OnDeclaration;
		private bool _OnDeclarationValid;
		public bool OnDeclaration
		{
			get 
			{
				if (!_OnDeclarationValid)
				{
					BaseVariable variable = SolriNex.Source.ActiveDeclaration;
					_OnDeclaration = (variable != null);
					_OnDeclarationValid = true;
				}
				return _OnDeclaration; 
			}
		}

		private bool _OnDeclarationName;
		private bool _OnDeclarationNameValid;
		public bool OnDeclarationName
		{
			get 
			{
				if (!_OnDeclarationNameValid)
				{
					BaseVariable variable = SolriNex.Source.ActiveDeclaration;
					// Uses the cached SourcePoint, which CaretMoved clears at the same time, so
					// the name range is tested against the current caret once both refresh.
					_OnDeclarationName = ((variable != null) && variable.NameRange.Contains(this.SourcePoint));
					_OnDeclarationNameValid = true;
				}
				return _OnDeclarationName; 
			}
		}

		private bool _OnDeclarationType;
		private bool _OnDeclarationTypeValid;
		public bool OnDeclarationType
		{
			get 
			{
				if (!_OnDeclarationTypeValid)
				{
					BaseVariable variable = SolriNex.Source.ActiveDeclaration;
					_OnDeclarationType = ((variable != null) && variable.TypeRange.Contains(this.SourcePoint));
					_OnDeclarationTypeValid = true;
				}
				return _OnDeclarationType; 
			}
		}

		private bool _OnDeclarationVisibility;
		private bool _OnDeclarationVisibilityValid;
		public bool OnDeclarationVisibility
		{
			get 
			{
				if (!_OnDeclarationVisibilityValid)
				{
					BaseVariable variable = SolriNex.Source.ActiveDeclaration;
					_OnDeclarationVisibility = ((variable != null) && variable.VisibilityRange.Contains(this.SourcePoint));
					_OnDeclarationVisibilityValid = true;
				}
				return _OnDeclarationVisibility; 
			}
		}

		private bool _OnDeclarationStartToken;
		private bool _OnDeclarationStartTokenValid;
		public bool OnDeclarationStartToken
		{
			get 
			{
				if (!_OnDeclarationStartTokenValid)
				{
					BaseVariable variable = SolriNex.Source.ActiveDeclaration;
					SourceRange startWord = SolriNex.Source.GetStartWordRange(variable);
					_OnDeclarationStartToken = ((variable != null) && startWord.Contains(this.SourcePoint));
					_OnDeclarationStartTokenValid = true;
				}
				return _OnDeclarationStartToken; 
			}
		}

		/// <summary>
		/// Cached test for an active method; the Name, Type and Visibility variants below test the
		/// method's matching range against the cached caret point and are false when no method is
		/// active.
		/// </summary>
		private bool _OnMethod;
		private bool _OnMethodValid;
		public bool OnMethod
		{
			get 
			{
				if (!_OnMethodValid)
				{
					_OnMethod = (SolriNex.Source.ActiveMethod != null);
					_OnMethodValid = true;
				}
				return _OnMethod; 
			}
		}

		private bool _OnMethodName;
		private bool _OnMethodNameValid;
		public bool OnMethodName
		{
			get 
			{
				if (!_OnMethodNameValid)
				{
					Method method = SolriNex.Source.ActiveMethod;
					_OnMethodName = ((method != null) && method.NameRange.Contains(this.SourcePoint));
					_OnMethodNameValid = true;
				}
				return _OnMethodName; 
			}
		}

		private bool _OnMethodType;
		private bool _OnMethodTypeValid;
		public bool OnMethodType
		{
			get 
			{
				if (!_OnMethodTypeValid)
				{
					Method method = SolriNex.Source.ActiveMethod;
					_OnMethodType = ((method != null) && method.TypeRange.Contains(this.SourcePoint));
					_OnMethodTypeValid = true;
				}
				return _OnMethodType; 
			}
		}

		private bool _OnMethodVisibility;
		private bool _OnMethodVisibilityValid;
		public bool OnMethodVisibility
		{
			get 
			{
				if (!_OnMethodVisibilityValid)
				{
					Method method = SolriNex.Source.ActiveMethod;
					_OnMethodVisibility = ((method != null) && method.VisibilityRange.Contains(this.SourcePoint));
					_OnMethodVisibilityValid = true;
				}
				return _OnMethodVisibility; 
			}
		}

		/// <summary>
		/// Cached test for an active property, and the base for the three property range tests that
		/// follow, which use the same null check and range pattern.
		/// </summary>
		private bool _OnProperty;
		private bool _OnPropertyValid;
		public bool OnProperty
		{
			get 
			{
				if (!_OnPropertyValid) 
				{
					_OnProperty = (SolriNex.Source.ActiveProperty != null);
					_OnPropertyValid = true;
				}
				return _OnProperty; 
			}
		}

		private bool _OnPropertyName;
		private bool _OnPropertyNameValid;
		public bool OnPropertyName
		{
			get 
			{
				if (!_OnPropertyNameValid)
				{
					Property property = SolriNex.Source.ActiveProperty;
					_OnPropertyName = ((property != null) && property.NameRange.Contains(this.SourcePoint));
					_OnPropertyNameValid = true;
				}
				return _OnPropertyName; 
			}
		}

		private bool _OnPropertyType;
		private bool _OnPropertyTypeValid;
		public bool OnPropertyType
		{
			get 
			{
				if (!_OnPropertyTypeValid)
				{
					Property property = SolriNex.Source.ActiveProperty;
					_OnPropertyType = ((property != null) && property.TypeRange.Contains(this.SourcePoint));
					_OnPropertyTypeValid = true;
				}
				return _OnPropertyType; 
			}
		}

		private bool _OnPropertyVisibility;
		private bool _OnPropertyVisibilityValid;
		public bool OnPropertyVisibility
		{
			get 
			{
				if (!_OnPropertyVisibilityValid)
				{
					Property property = SolriNex.Source.ActiveProperty;
					_OnPropertyVisibility = ((property != null) && property.VisibilityRange.Contains(this.SourcePoint));
					_OnPropertyVisibilityValid = true;
				}
				return _OnPropertyVisibility; 
			}
		}

		/// <summary>
		/// LeftChar, LeftText, RightChar and RightText are read fresh from the caret on every
		/// access, unlike the cached On... properties.
		/// </summary>
		public char LeftChar
		{
			get
			{
				TextView textView = SolriNex.TextViews.Active;
				if (textView == null)
					return '\0';
				return textView.Caret.LeftChar;
			}
		}

		public string LeftText
		{
			get
			{
				TextView textView = SolriNex.TextViews.Active;
				if (textView == null)
					return string.Empty;
				return textView.Caret.LeftText;
			}
		}

		public char RightChar
		{
			get
			{
				TextView textView = SolriNex.TextViews.Active;
				if (textView == null)
					return '\0';
				return textView.Caret.RightChar;
			}
		}

		public string RightText
		{
			get
			{
				TextView textView = SolriNex.TextViews.Active;
				if (textView == null)
					return string.Empty;
				return textView.Caret.RightText;
			}
		}

		/// <summary>
		/// Clears all fourteen cache flags so each cached property recomputes on its next read; a
		/// new cached property must add its flag here or it will keep returning stale answers.
		/// </summary>
		private void CaretMoved()
		{
			_CaretSourcePointValid = false;
			_OnDeclarationValid = false;
			_OnDeclarationNameValid = false;
			_OnDeclarationTypeValid = false;
			_OnDeclarationVisibilityValid = false;
			_OnDeclarationStartTokenValid = false;
			_OnMethodValid = false;
			_OnMethodNameValid = false;
			_OnMethodTypeValid = false;
			_OnMethodVisibilityValid = false;
			_OnPropertyValid = false;
			_OnPropertyNameValid = false;
			_OnPropertyTypeValid = false;
			_OnPropertyVisibilityValid = false;
		}

		/// <summary>
		/// Adapter that matches the event delegate signature; the event arguments are not used.
		/// </summary>
		private void EventNexus_CaretMoved(CaretMovedEventArgs ea)
		{
			this.CaretMoved();
		}

		/// <summary>
		/// Forwards to ViewColumn; DisplayColumn in turn forwards here, so all three report the
		/// same view column.
		/// </summary>
		[Obsolete("Use SolriNex.Caret.ViewColumn")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public int Column
		{
			get { return ViewColumn; }
		}

		[Obsolete("Use SolriNex.Caret.DeleteLeft")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void DeleteCharsLeft(int numChars)
		{
			DeleteLeft(numChars);
		}

		[Obsolete("Use SolriNex.Caret.DeleteRight")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void DeleteCharsRight(int numChars)
		{
			DeleteRight(numChars);
		}

		[Obsolete("Use SolriNex.Caret.DeleteLeftWhiteSpace")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public int DeleteWhiteSpaceLeft()
		{
			return DeleteLeftWhiteSpace();
		}

		[Obsolete("Use SolriNex.Caret.DeleteRightWhiteSpace")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public int DeleteWhiteSpaceRight()
		{
			return DeleteRightWhiteSpace();
		}

		[Obsolete("Use SolriNex.Caret.SourcePoint")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public SourcePoint GetSourcePoint()
		{
			return this.SourcePoint;
		}

		/// <summary>
		/// Throws on a null document instead of returning empty strings, unlike the overload that
		/// uses the active document.
		/// </summary>
		[Obsolete("Use TextDocument.GetSurroundingText")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void GetSurroundingText(TextDocument document, int lineNumber, int characterOffset, out string leftText, out string rightText)
		{
			if (document == null)
				throw new ArgumentNullException("document");
			document.GetSurroundingText(lineNumber, characterOffset, out leftText, out rightText);
		}

		/// <summary>
		/// Uses the active text document, not the active view, and yields two empty strings when
		/// there is none.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use TextDocument.GetSurroundingText")]
		public void GetSurroundingText(int lineNumber, int characterOffset, out string leftText, out string rightText)
		{
			TextDocument textDocument = SolriNex.Documents.ActiveTextDocument;
			if (textDocument == null)
			{
				leftText = string.Empty;
				rightText = string.Empty;
				return;
			}
			textDocument.GetSurroundingText(lineNumber, characterOffset, out leftText, out rightText);
		}

		/// <summary>
		/// Decided here by fixed comparison against five caret locations rather than by calling the
		/// language service, so results may differ from SolriNex.Language.IsComment for other
		/// locations.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use SolriNex.Language.IsComment")]
		public bool IsComment(CaretLocation aCaretLocation)
		{
			return ((aCaretLocation == CaretLocation.InDocComment)
				|| (aCaretLocation == CaretLocation.InSingleLineComment)
				|| (aCaretLocation == CaretLocation.InEmbeddedComment1)
				|| (aCaretLocation == CaretLocation.InEmbeddedComment2)
				|| (aCaretLocation == CaretLocation.InRegionDeclaration));
		}

		/// <summary>
		/// True only for char or string quotes.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use SolriNex.Language.IsString")]
		public bool IsString(CaretLocation aCaretLocation)
		{
			return ((aCaretLocation == CaretLocation.InCharQuotes) || (aCaretLocation == CaretLocation.InStringQuotes));
		}

		/// <summary>
		/// True only for InClass or InMethod.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use SolriNex.Language.IsCode")]
		public bool IsCode(CaretLocation aCaretLocation)
		{
			return ((aCaretLocation == CaretLocation.InClass) || (aCaretLocation == CaretLocation.InMethod));
		}


		[Obsolete("Use SolriNex.Caret.LeftChar")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public char CharLeft
		{
			get { return LeftChar; }
		}

		[Obsolete("Use SolriNex.Caret.RightChar")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public char CharRight
		{
			get { return RightChar; }
		}

		/// <summary>
		/// Two hops: Column forwards to ViewColumn, so this reads the caret's view column.
		/// </summary>
		[Obsolete("Use SolriNex.Caret.Column"), EditorBrowsable(EditorBrowsableState.Never)]
		public int DisplayColumn
		{
			get { return Column; }
		}

		[EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use SolriNex.Caret.Line")]
		public int LineNumber
		{
			get { return Line; }
		}

		[Obsolete("Use SolriNex.Caret.MoveTo")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void Move(SourcePoint point, bool extend)
		{
			MoveTo(point, extend);
		}

		[Obsolete("Use SolriNex.Caret.MoveTo")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void Move(SourcePoint point)
		{
			MoveTo(point);
		}

		[Obsolete("Use SolriNex.Caret.MoveTo"), EditorBrowsable(EditorBrowsableState.Never)]
		public void Move(int line, int column, bool extend)
		{
			MoveTo(line, column, extend);
		}

		[Obsolete("Use SolriNex.Caret.MoveTo")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void Move(int line, int column)
		{
			MoveTo(line, column);
		}

		[Obsolete("Use SolriNex.Caret.MoveTo"), EditorBrowsable(EditorBrowsableState.Never)]
		public void Move(int position, bool extend)
		{
			MoveTo(position, extend);
		}

		[Obsolete("Use SolriNex.Caret.MoveTo")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void Move(int position)
		{
			MoveTo(position);
		}

		[Obsolete("Use SolriNex.Caret.MoveTo"), EditorBrowsable(EditorBrowsableState.Never)]
		public void MoveToAbsoluteOffset(int offset)
		{
			MoveTo(offset);
		}

		[Obsolete("Use SolriNex.Caret.MoveTo"), EditorBrowsable(EditorBrowsableState.Never)]
		public void MoveToAbsoluteOffset(int offset, bool extend)
		{
			MoveTo(offset, extend);
		}

		/// <summary>
		/// The column is passed straight to MoveTo(line, column), so display-column and
		/// plain-column moves behave the same here.
		/// </summary>
		[Obsolete("Use SolriNex.Caret.MoveTo")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void MoveToDisplayColumn(int line, int column)
		{
			MoveTo(line, column);
		}

		[Obsolete("Use SolriNex.Caret.MoveTo")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void MoveToDisplayColumn(int line, int column, bool extend)
		{
			MoveTo(line, column, extend);
		}

		/// <summary>
		/// The offset is passed as the column argument of MoveTo(line, column), so it is
		/// interpreted the same way a column is.
		/// </summary>
		[Obsolete("Use SolriNex.Caret.MoveTo")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void MoveToLineAndOffset(int line, int offset)
		{
			MoveTo(line, offset);
		}

		[Obsolete("Use SolriNex.Caret.MoveTo")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void MoveToLineAndOffset(int line, int offset, bool extend)
		{
			MoveTo(line, offset, extend);
		}

		[Obsolete("Use SolriNex.Caret.MoveTo")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void MoveToSourcePoint(SourcePoint point)
		{
			MoveTo(point);
		}

		[Obsolete("Use SolriNex.Caret.MoveTo")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void MoveToSourcePoint(SourcePoint point, bool extend)
		{
			MoveTo(point, extend);
		}

		/// <summary>
		/// Reads the caret's Column property, not ViewColumn, so it can report a different value
		/// than Column and DisplayColumn; with no view it returns -1.
		/// </summary>
		[Obsolete("Use SolriNex.Caret.DisplayColumn")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public int VirtualDisplayColumn
		{
			get
			{
				TextView textView = SolriNex.TextViews.Active;
				if (textView == null)
					return -1;
				return textView.Caret.Column;
			}
		}

		[Obsolete("Use SolriNex.Caret.LeftText")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public string TextLeft
		{
			get { return LeftText; }
		}

		[EditorBrowsable(EditorBrowsableState.Never), Obsolete("Use SolriNex.Caret.RightText")]
		public string TextRight
		{
			get { return RightText; }
		}

		/// <summary>
		/// Converts any given point through the active view, and returns Point.Empty when there is
		/// no view.
		/// </summary>
		[Obsolete("Use TextView.GetScreenPoint")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Point ToScreenPos(SourcePoint point)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return Point.Empty;
			else
				return textView.GetScreenPoint(point);
}

		/// <summary>
		/// Same conversion for a line and offset pair, passed to the view's line-and-offset
		/// overload.
		/// </summary>
		[Obsolete("Use TextView.GetScreenPoint")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Point ToScreenPos(int line, int offset)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
				return Point.Empty;
			else
				return textView.GetScreenPoint(line, offset);
		}
	}
}
