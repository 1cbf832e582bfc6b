/*
 * Hands a refactoring's apply step the sub-menu item that was picked, alongside the editor context
 * read through RefactoringEventArgs, and offers a factory for new expansion builders.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.ErrorHandling;

namespace DevExpress.Refactor.Core
{
	public class ApplyRefactoringEventArgs : RefactoringEventArgs
	{
		private SubMenuItem _SelectedSubMenuItem;

		internal ApplyRefactoringEventArgs(SubMenuItem selectedSubMenuItem)
		{
			_SelectedSubMenuItem = selectedSubMenuItem;
		}

		internal override void ClearValues()
		{
			base.ClearValues();
		}

		public ExpansionBuilder NewExpansionBuilder()
		{
      return new ExpansionBuilder();
		}

		#region Public Properties

		public SubMenuItem SelectedSubMenuItem
				{
			get { return _SelectedSubMenuItem; }
		}

		// Obsolete
		[Obsolete("Use NewElementBuilder method instead."), EditorBrowsableAttribute(EditorBrowsableState.Never)]
		public ElementBuilder Builder
		{
			// Builds a fresh element builder on every read, hiding the base Builder that reads the
			// smart-tag context.
			get
			{
				return NewElementBuilder();
			}
	}
		#endregion
	}
}
