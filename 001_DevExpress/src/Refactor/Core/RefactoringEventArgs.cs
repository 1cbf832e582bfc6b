/*
 * Base for the refactoring event arguments, exposing editor state around the caret and selection
 * by forwarding each property to a SmartTagContext. A derived class may set _Context; while it is
 * null, every read goes to the global smart-tag context as it is at that moment, so two reads can
 * see different values. The constructor calls the virtual ClearValues, so overrides run before the
 * derived constructor body.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Core.Replacement;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix;
using DevExpress.ZenmeRix.ErrorHandling;

namespace DevExpress.Refactor.Core
{
	public class RefactoringEventArgs : EventArgs
	{
		/// <summary>
		/// Null selects the global context; the content-side subclasses set it from their
		/// constructors.
		/// </summary>
		protected SmartTagContext _Context = null;

		internal RefactoringEventArgs()
		{
			ClearValues();
		}

		internal virtual void ClearValues()
		{
		}

		#region Protected Properties
		protected SmartTagContext Context
		{
			get
			{
				if (_Context == null)
					return DevExpress.SolriNex.Core.SolriNex.SmartTags.Context;
				else
					return _Context;
			}
		}
		#endregion

		#region Public Methods
		/// <summary>
		/// Returns null for a null element instead of calling into it.
		/// </summary>
		public IElement GetDeclaration(IElement element)
		{
			if (element == null)
				return null;
			return element.GetDeclaration(false);
		}

		/// <summary>
		/// Comes from the active language on every call, regardless of _Context.
		/// </summary>
		public ElementBuilder NewElementBuilder()
		{
			return DevExpress.SolriNex.Core.SolriNex.Language.GetActiveElementBuilder();
		}


		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public DevExpress.SolriNex.Core.Replacement.CascadeReplacementManager GetCascadeManager()
		{
			// With no own and no global context this returns a new manager rather than null; the
			// forwarding properties below make no such check and need a context.
			if (Context == null)
				return new CascadeReplacementManager();
			return Context.CascadeManager;
		}

		#endregion
		#region Public Properties

		#region Contextual Properties
		public TextDocument TextDocument
		{
			get { return Context.TextDocument; }
		}

		public TextView TextView
		{
			get { return Context.TextView; }
		}

		public SourcePoint Caret
		{
			get { return Context.CaretPoint; }
		}

    public TextViewCaret TextViewCaret {
      get { return Context.Caret; }
    }

		public LanguageElement Element
		{
			get { return Context.Element; }
		}

		public LanguageElement CodeActive
		{
			get { return Context.CodeActive; }
		}

		public Member MethodOrProperty
		{
			get { return Context.MethodOrProperty; }
		}

		public LanguageElement MethodOrPropertyAccessor
		{
			get { return Context.MethodOrPropertyAccessor; }
		}
		
		public LanguageElement ClassInterfaceOrStruct
		{
			get { return Context.ClassInterfaceOrStruct; }
		}

		public Method Method
		{
			get { return Context.Method; }
		}

		public LanguageElement[] SelectedNodes
		{
			get { return Context.SelectedNodes; }
		}

		public Expression SelectedExpression
		{
			get { return Context.SelectedExpression; }
		}

		public char LeftChar
		{
			get { return Context.LeftChar; }
		}

		public char RightChar
		{
			get { return Context.RightChar; }
		}

		public string ActiveLanguage
		{
			get { return Context.ActiveLanguage; }
		}

		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public ElementBuilder Builder
		{
			get { return Context.Builder; }
		}

		#endregion

		#region Selection Properties
		public bool SelectionExists
		{
			get { return Context.SelectionExists; }
		}
		
		public bool InSingleFile
		{
			get { return Context.InSingleFile; }
		}

		public TextViewSelection Selection
		{
			get { return Context.Selection; }
		}

		public SourceRange SelectionRange
		{
			get { return Context.SelectionRange; }
		}

		public SourceRange TextViewRange
		{
			get { return Context.TextViewRange; }
		}
		#endregion
		
		[EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public bool CodeActiveDiffersFromActiveElement
		{
			// True when the element active for code and the element at the context are not equal
			// under LanguageElement's != operator.
			get { return CodeActive != Element; }
		}
		

		public bool InMacroCall
		{
			get { return Context.InMacroCall; }
		}

		#endregion
	}
}
