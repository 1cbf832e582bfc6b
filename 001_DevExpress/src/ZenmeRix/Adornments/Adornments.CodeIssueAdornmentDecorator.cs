/*
 * Adds adornments for code issues and code smells in the visible lines of a host document's text
 * views. From each view whose layout is in sync, it fetches issues from the global issue service.
 * It skips issues outside the view's top and bottom lines and issues already recorded, then asks
 * the adornment service to decorate the rest. Results are merged into one set and recorded in a
 * dictionary, so later passes skip those issues. UpdateAdornments clears that record and the
 * host's adornments and then rebuilds, and region collapse or expand in the active document
 * triggers it. IsUpdating and a separate calculating flag stop passes from re-entering.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Diagnostics;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Themes;

namespace DevExpress.ZenmeRix.Adornments
{
	public class CodeIssueAdornmentDecorator : AdornmentDecorator
	{
		private delegate void SimpleAction();

		/// <summary>
		/// Maps each decorated issue to its adornments; its keys stop an issue being decorated
		/// twice until the map is cleared.
		/// </summary>
		private Dictionary<CodeIssue, AdornmentSet> _DecoratedElements;
		/// <summary>
		/// Set only while GetVisibleAdornmentsInDocument runs, so a nested call returns an empty
		/// set instead of recursing.
		/// </summary>
		private bool _CalculatingDocument;

		public CodeIssueAdornmentDecorator(DocumentAdornmentsHost host)
			: base(host)
		{
			_DecoratedElements = new Dictionary<CodeIssue, AdornmentSet>();
		}

		private bool IsDecorated(CodeIssue issue)
		{
			return _DecoratedElements.ContainsKey(issue);
		}

		private bool IsVisibleRange(TextView view, SourceRange range)
		{
			if ((view == null) || range.IsEmpty)
				return false;
			int startLine = range.Start.Line;
			int endLine = range.End.Line;
			int topLine = view.TopLine;
			int bottomLine = view.BottomLine;
			if ((startLine < topLine) && (endLine < topLine))
				return false;
			if ((startLine > bottomLine) && (endLine > bottomLine))
				return false;
			return true;
		}

		private void DecorateIssuesInView(TextView view, IEnumerable issues, AdornmentSet result)
		{
			if (issues == null)
				return;

			foreach (object o in issues)
			{
				// The sequence is untyped, so any item that is not a CodeIssue is skipped.
				CodeIssue issue = o as CodeIssue;
				if (issue == null)
					continue;
				SourceRange range = issue.Range;
				if (!IsVisibleRange(view, range))
					continue;
				if (IsDecorated(issue))
					continue;
				AdornmentSet decorator = DecorateIssue(issue, view.TextDocument);
				if (decorator != null)
				{
					// The IsDecorated check above keeps Add from meeting a duplicate key.
					_DecoratedElements.Add(issue, decorator);
					SetOwner(decorator);
					result.CombineWith(decorator);
				}
			}
		}

		private void DecorateIssuesInView(TextView view, AdornmentSet result)
		{
			IEnumerable<CodeIssue> errors = DevExpress.SolriNex.Core.SolriNex.Issues.GetIssuesInViewByPriority(view);
			IEnumerable<CodeSmell> codeSmells = DevExpress.SolriNex.Core.SolriNex.Issues.GetCodeSmellsInView(view);

			DecorateIssuesInView(view, errors, result);
			DecorateIssuesInView(view, codeSmells, result);
		}

		private AdornmentSet DecorateIssue(CodeIssue issue, TextDocument document)
		{
			return DevExpress.SolriNex.Core.SolriNex.Adornments.DecorateCodeIssue(document, issue);
		}

		private AdornmentSet GetVisibleAdornmentsInDocument(TextDocument document)
		{
			AdornmentSet result = new AdornmentSet();
			if (document == null)
				return result;

			if (_CalculatingDocument)
				return result;

			_CalculatingDocument = true;
			try
			{
				// Views whose layout is out of sync are skipped and get no decorations in this
				// pass.
				TextView[] textViews = document.GetTextViews(false);
				for (int i = 0; i < textViews.Length; i++)
				{
					TextView textView = textViews[i];
					if (!textView.IsLayoutInSync)
						continue;
					DecorateIssuesInView(textView, result);
				}
				return result;
			}
			finally
			{
				_CalculatingDocument = false;
			}
		}

		public override void UpdateAdornments()
		{
			if (IsUpdating)
				return;

			BeginUpdate();
			try
			{
				// Clearing the record before Update lets every visible issue be decorated again
				// from scratch.
				_DecoratedElements.Clear();
				Host.RemoveAdornments(this);
				Update();
			}
			finally
			{
				EndUpdate();
			}
		}

		public override void Invalidate()
		{
			if (IsUpdating)
				return;

			BeginUpdate();
			try
			{
				// The record is cleared after the base invalidation, so the next pass redecorates
				// every issue.
				base.Invalidate();
				_DecoratedElements.Clear();
			}
			finally
			{
				EndUpdate();
			}
		}

		protected override void SetUp()
		{
			EventNexus.FileChecked += new EventHandler<CodeIssuesCheckedEventArgs>(EventNexus_FileChecked);
			EventNexus.RegionsCollapsed += new RegionsCollapsedEventHandler(EventNexus_RegionsCollapsed);
			EventNexus.RegionsExpanded += new RegionsExpandedEventHandler(EventNexus_RegionsExpanded);
		}

		protected override void TearDown()
		{
			EventNexus.FileChecked -= new EventHandler<CodeIssuesCheckedEventArgs>(EventNexus_FileChecked);
			EventNexus.RegionsCollapsed -= new RegionsCollapsedEventHandler(EventNexus_RegionsCollapsed);
			EventNexus.RegionsExpanded -= new RegionsExpandedEventHandler(EventNexus_RegionsExpanded);
		}

		protected override AdornmentSet CalculateAdornments()
		{
			if ((Host == null) || (Host.Document == null))
				return new AdornmentSet();
			return GetVisibleAdornmentsInDocument(Host.Document);
		}

		public override void DecorateView(TextView view)
		{
			if (IsUpdating)
				return;

			// Any early return inside the try still reaches EndUpdate in the finally block.
			BeginUpdate();

			try
			{
				if ((Host == null) || (Host.Document == null))
					return;
				TextDocument document = Host.Document;
				// Views showing another document are ignored.
				if (view.TextDocument != document)
					return;

				AdornmentSet adornments = GetVisibleAdornmentsInDocument(document);
				if (adornments != null)
					Host.AddAdornments(adornments);
			}
			finally
			{
				EndUpdate();
			}
		}


		void EventNexus_RegionsExpanded(RegionsExpandedEventArgs ea)
		{
			// Acts only when the host's document is the active one.
			TextDocument activeDocument = DevExpress.SolriNex.Core.SolriNex.Documents.ActiveTextDocument;
			if ((activeDocument == null) || (activeDocument != Host.Document))
				return;
			UpdateAdornments();
		}

		void EventNexus_RegionsCollapsed(RegionsCollapsedEventArgs ea)
		{
			TextDocument activeDocument = DevExpress.SolriNex.Core.SolriNex.Documents.ActiveTextDocument;
			if ((activeDocument == null) || (activeDocument != Host.Document))
				return;
			UpdateAdornments();
		}


		void EventNexus_FileChecked(object sender, CodeIssuesCheckedEventArgs e)
		{
		}

	}
}
