using System.Collections.Generic;
using DevExpress.SolriNex.Core.Replacement;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// What the smart tags and refactorings look at, taken at one moment (Update): the view and
	/// document, the point (the caret, or the point a code fix is asked for), the selection and
	/// the code elements there. SolriNex.SmartTags.Context follows the caret; CodeFixContext is
	/// taken for a given point.
	/// </summary>
	public class SmartTagContext
	{
		TextView _TextView;
		TextDocument _TextDocument;
		SourcePoint _CaretPoint = SourcePoint.Empty;
		SourceRange _SelectionRange = SourceRange.Empty;
		LanguageElement _Element;
		LanguageElement _CodeActive;
		LanguageElement[] _SelectedNodes = new LanguageElement[0];
		Expression _SelectedExpression;
		char _LeftChar;
		char _RightChar;
		string _ActiveLanguage = string.Empty;
		CascadeReplacementManager _CascadeManager;
		readonly Dictionary<KeyValuePair<IMemberElement, SearchTarget>, IMemberElement[]> _CascadeDeclarations =
			new Dictionary<KeyValuePair<IMemberElement, SearchTarget>, IMemberElement[]>();

		/// <summary>Forgets everything taken at the last update.</summary>
		public void Clear()
		{
			_TextView = null;
			_TextDocument = null;
			_CaretPoint = SourcePoint.Empty;
			_SelectionRange = SourceRange.Empty;
			_Element = null;
			_CodeActive = null;
			_SelectedNodes = new LanguageElement[0];
			_SelectedExpression = null;
			_LeftChar = '\0';
			_RightChar = '\0';
			_ActiveLanguage = string.Empty;
			_CascadeManager = null;
			_CascadeDeclarations.Clear();
		}

		/// <summary>Takes the active view at its caret and selection.</summary>
		public void Update()
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null)
			{
				Clear();
				return;
			}
			SourceRange selection = textView.Selection.Exists ? textView.GetSelectionRange() : SourceRange.Empty;
			Update(textView, SolriNex.Caret.SourcePoint, selection);
		}

		/// <summary>
		/// Takes the given view (the active one when null) at the given point and selection; while
		/// SupressSelectionDetecting is set, the selection is left out.
		/// </summary>
		public void Update(TextView textView, SourcePoint caretPosition, SourceRange selectionRange)
		{
			Clear();
			if (textView == null)
				textView = SolriNex.TextViews.Active;
			if (textView == null)
				return;
			_TextView = textView;
			_TextDocument = textView.TextDocument;
			_CaretPoint = caretPosition;
			_SelectionRange = SupressSelectionDetecting ? SourceRange.Empty : selectionRange;
			_ActiveLanguage = SolriNex.Language.Active;
			if (_TextDocument == null)
				return;
			string line = _TextDocument.GetText(caretPosition.Line);
			int column = caretPosition.Offset - 1;
			_LeftChar = column > 0 && column <= line.Length ? line[column - 1] : '\0';
			_RightChar = column >= 0 && column < line.Length ? line[column] : '\0';
			_Element = SolriNex.Source.GetNodeAt(caretPosition);
			_CodeActive = SolriNex.Source.GetCodeActive(_Element, caretPosition);
			if (!_SelectionRange.IsEmpty)
			{
				_SelectedNodes = SolriNex.Source.GetSelectedNodes(_TextDocument, textView, _SelectionRange);
				_SelectedExpression = SolriNex.Source.GetSelectedExpression(_TextDocument, textView, _SelectionRange);
			}
		}

		/// <summary>
		/// The declarations a cascade rename of declaration reaches, searched once for each
		/// declaration and target while this context stands.
		/// </summary>
		public IMemberElement[] GetCascadeDeclarations(LanguageElement scope, IMemberElement declaration, SearchTarget target)
		{
			KeyValuePair<IMemberElement, SearchTarget> key = new KeyValuePair<IMemberElement, SearchTarget>(declaration, target);
			IMemberElement[] result;
			if (!_CascadeDeclarations.TryGetValue(key, out result))
			{
				result = new CascadeReplacementManager().GetAllDeclarations(scope, declaration, target);
				_CascadeDeclarations[key] = result;
			}
			return result;
		}

		/// <summary>Set while a provider checks or runs on a context of its own.</summary>
		public bool SupressSelectionDetecting { get; set; }

		public CascadeReplacementManager CascadeManager
		{
			get
			{
				if (_CascadeManager == null)
					_CascadeManager = new CascadeReplacementManager() { Context = this };
				return _CascadeManager;
			}
		}

		public TextView TextView { get { return _TextView; } }
		public TextDocument TextDocument { get { return _TextDocument; } }
		public SourcePoint CaretPoint { get { return _CaretPoint; } }
		public TextViewCaret Caret { get { return _TextView == null ? null : _TextView.Caret; } }
		public LanguageElement Element { get { return _Element; } }
		public LanguageElement CodeActive { get { return _CodeActive; } }
		public Member MethodOrProperty
		{
			get
			{
				LanguageElement element = _Element;
				while (element != null && !(element is Method) && !(element is Property))
					element = element.Parent;
				return element as Member;
			}
		}
		public LanguageElement MethodOrPropertyAccessor
		{
			get { return _Element == null ? null : SolriNex.Source.GetActiveMethodOrPropertyAccessor(_Element); }
		}
		public LanguageElement ClassInterfaceOrStruct
		{
			get { return _Element == null ? null : SolriNex.Source.GetActiveClassInterfaceOrStruct(_Element); }
		}
		public Method Method
		{
			get { return _Element == null ? null : SolriNex.Source.GetActiveMethod(_Element); }
		}
		public LanguageElement[] SelectedNodes { get { return _SelectedNodes; } }
		public Expression SelectedExpression { get { return _SelectedExpression; } }
		public char LeftChar { get { return _LeftChar; } }
		public char RightChar { get { return _RightChar; } }
		public string ActiveLanguage { get { return _ActiveLanguage; } }
		public ElementBuilder Builder { get { return SolriNex.Language.GetActiveElementBuilder(); } }
		public bool SelectionExists { get { return !_SelectionRange.IsEmpty; } }
		/// <summary>True when the context's range lies in one file: a selection never spans two.</summary>
		public bool InSingleFile { get { return _TextDocument != null; } }
		public TextViewSelection Selection { get { return _TextView == null ? null : _TextView.Selection; } }
		public SourceRange SelectionRange { get { return _SelectionRange; } }
		/// <summary>The view's own selection, whatever range the context was taken for.</summary>
		public SourceRange TextViewRange
		{
			get { return _TextView == null || !_TextView.Selection.Exists ? SourceRange.Empty : _TextView.GetSelectionRange(); }
		}
		public bool InMacroCall { get { return SolriNex.Source.InMacroCall(_Element); } }
	}
}
