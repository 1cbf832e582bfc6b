/*
 * Collects code issues from enabled providers, caches them per source file and serves them to the
 * editor as lookups, navigation steps and text markers. CheckCodeIssues runs each enabled provider
 * against a file and returns the combined list, which callers store with CacheCodeIssues; later
 * queries read that cache under _IssuesSyncObject. Text markers are built from the cached issues
 * of a document, kept in _TextMarkers under their own lock, and rebuilt by
 * InvalidateCodeIssueMarkers or dropped when the document closes. Marker creation, suppression
 * checks and UI refresh are passed to a separately loaded engine reached through the static Engine
 * property.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Collections.Generic;
using System.Drawing;
using System.Threading;

using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.General;
using DevExpress.SolriNex.StructuralParser;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Core.CodeIssues.Icons;
using DevExpress.SolriNex.Options.ExtensionsManager;
using DevExpress.SolriNex.Options.TreeList;
using DevExpress.SolriNex.Options.Tree;
using DevExpress.SolriNex.Options.Grids;

using DevExpress.SolriNex.TextMarkers;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Acts both as the issue service and as the engine interface, passing engine-only calls on to
	/// the static Engine instance when one is loaded.
	/// </summary>
	public class IssueServices : Service, ICodeSmellEngine, IIssueService
	{
		/// <summary>
		/// Options storage path and name used by GetIssuesStorage.
		/// </summary>
		private const string STR_EditorCodeAnalysis = @"Editor\Code Analysis";
		private const string STR_IssueServices = "IssueServices";
		/// <summary>
		/// Guards every read and write of the per-file issue lists stored under STR_CodeIssues.
		/// </summary>
		private object _IssuesSyncObject = new object();
		/// <summary>
		/// Set by StopCalculation and checked between providers in CheckCodeIssues. It is reset at
		/// the start of each calculation, so a stop request made before a calculation begins has no
		/// effect.
		/// </summary>
		private bool _Aborted;
		/// <summary>
		/// True only while CheckCodeIssues is running. It is cleared in a finally block, so it also
		/// clears when a provider throws past CheckCodeIssue.
		/// </summary>
		private bool _CalculationIsActive;
		internal IssueServices()
		{
		}
		protected internal override void InitializeService(InitializeCause cause)
		{
			// Registers with the parser and subscribes to document closing, so the marker cache of
			// each closed document is dropped.
			ParserServices.RegisterIssueService(this);
			EventNexus.DocumentClosing += new DocumentEventHandler(EventNexus_DocumentClosing);
		}
		protected internal override void FinalizeService(FinalizeCause cause)
		{
			ParserServices.UnregisterIssueService();
			// Removing a newly built delegate still unsubscribes, because delegate equality
			// compares the target and the method.
			EventNexus.DocumentClosing -= new DocumentEventHandler(EventNexus_DocumentClosing);
		}
		#region Internal

		/// <summary>
		/// Returns the same key that is used to demand the engine and to look up provider
		/// extensions.
		/// </summary>
		protected internal override string Name
		{
			get
			{
				return ExtensionName;
			}
		}

		/// <summary>
		/// Tells the private GetNextIssue which way to step through the range-sorted issue list.
		/// </summary>
		private enum NavigationDirection
		{
			Backward,
			Forward
		}

		#endregion

		#region Engine

		/// <summary>
		/// Key shared by the service name, the engine demand and the plug-in extension lookup.
		/// </summary>
		private const string ExtensionName = "CodeIssue";
		/// <summary>
		/// The single engine instance. It can be null, so most members test Engine before using it.
		/// </summary>
		private static ICodeSmellEngine _Engine;
		/// <summary>
		/// Reading the property while no engine is set asks the loader to demand the service by
		/// extension name. It logs an error when the result carries the not-found flag and then
		/// returns whatever _Engine holds, which may still be null.
		/// </summary>
		internal static ICodeSmellEngine Engine
		{
			get
			{
				if (_Engine == null)
				{
					DemandResult result = SolriNex.LoaderEngine.DemandService(ExtensionName);
					if ((DemandResult.IssueForThisExtensionNameNotFound & result) == DemandResult.IssueForThisExtensionNameNotFound)
						Log.SendErrorWithStackTrace("Attempt to demand IssueServices has failed.");
				}
				return _Engine;
			}
			set
			{
				// Only one non-null engine may be installed. Assigning null is always allowed, and
				// doing so clears the current engine so a new one can be set.
				if( _Engine != null && value != null )
					throw new InvalidOperationException( "IssueServices.Engine is already set." );
				_Engine = value;
			}
		}

		#endregion

		#region Providers

		/// <summary>
		/// Builds a new array on each call by copying the registered extensions into a
		/// provider-typed array, so callers can change the result freely.
		/// </summary>
		public CodeIssueProvider[] Providers
		{
			get
			{
				PlugInExtension[] extensions = SolriNex.PlugInExtensions[ExtensionName];
				CodeIssueProvider[] result = new CodeIssueProvider[extensions.Length];
				extensions.CopyTo(result, 0);
				return result;
			}
		}

		/// <summary>
		/// Keeps only the providers whose names are enabled in the options list. The result may be
		/// empty but is never null.
		/// </summary>
		private CodeIssueProvider[] EnabledProviders
		{
			get
			{
				List<CodeIssueProvider> result = new List<CodeIssueProvider>();
				foreach (CodeIssueProvider provider in Providers)
				{
					if (ProvidersListOptions.IsCodeIssueEnabled(provider.ProviderName))
						result.Add(provider);
				}
				return result.ToArray();
			}
		}

		/// <summary>
		/// Keeps the issues whose line span overlaps the view's visible lines. A null view gives an
		/// empty list.
		/// </summary>
		private IEnumerable<CodeIssue> GetIssuesInView(TextView view, IEnumerable<CodeIssue> issues)
		{
			if (view == null)
				return new List<CodeIssue>();
			List<CodeIssue> result = new List<CodeIssue>();
			foreach (CodeIssue issue in issues)
			{
				SourceRange range = issue.Range;
				if (IsRangeInView(view, range))
					result.Add(issue);
			}
			return result;
		}
		/// <summary>
		/// Filters issues down to the ones that are CodeSmell instances. A null input gives null,
		/// while an input with no smells gives an empty list.
		/// </summary>
		private List<CodeSmell> GetCodeSmells(IEnumerable<CodeIssue> issues)
		{
			if (issues == null)
				return null;
			List<CodeSmell> result = new List<CodeSmell>();
			foreach (CodeIssue issue in issues)
			{
				CodeSmell smell = issue as CodeSmell;
				if (smell != null)
					result.Add(smell);
			}
			return result;
		}
		private bool IsRangeInView(TextView view, SourceRange range)
		{
			int topLine = view.TopLine;
			int bottomLine = view.BottomLine;
			int lineA = range.Start.Line; int lineB = range.End.Line;
			if (lineA > lineB)
			{
				int temp = lineB;
				lineB = lineA;
				lineA = temp;
			}
			if (lineA > bottomLine)
				return false;
			if (lineB < topLine)
				return false;
			return true;
		}

		#endregion

		#region IIssueService Members

		#region Cache

		private void InvalidateCodeIssueMarkers()
		{
			TextDocument document = SolriNex.Documents.ActiveTextDocument;
			InvalidateCodeIssueMarkers(document);
		}

		/// <summary>
		/// Sorts in place by the numeric value of each issue's Type.
		/// </summary>
		private void SortCodeIssuesByPriority(List<CodeIssue> codeIssues)
		{
			if (codeIssues == null)
				return;
			codeIssues.Sort(GetCodeIssuePriorityComparison());
		}

		/// <summary>
		/// Creates one marker for each issue after sorting them by priority. Each marker takes the
		/// issue's message as its tooltip and is bound back to the issue. An issue whose marker
		/// cannot be created (for example, when no engine is loaded) is skipped.
		/// </summary>
		private List<ITextMarker> CreateTextMarkers(TextDocument document, IEnumerable<CodeIssue> issues)
		{
			if (document == null || issues == null)
				return null;
			List<CodeIssue> sortedIssues = new List<CodeIssue>(issues);
			SortCodeIssuesByPriority(sortedIssues);

			List<ITextMarker> result = new List<ITextMarker>();
			foreach (CodeIssue issue in sortedIssues)
			{
				SourceRange range = issue.Range;
				TextMarkerType markerType = GetTextMarkerType(issue);
				ITextMarker marker = CreateTextMarker(markerType, document, range);
				if (marker == null) continue;

				marker.TooltipText = issue.Message;
				marker.PreventToolTipShowing = true;
				result.Add(marker);

				issue.BindToTextMarker(marker);
				// Markers for multi-line issues stay hidden, except for dead code, which keeps its
				// marker visible across all its lines.
				if (range.LineCount > 1 && issue.Type != CodeIssueType.DeadCode)
				{
					marker.Hide();
				}
			}
			return result;
		}

		/// <summary>
		/// Does a case-sensitive linear search and returns the first provider whose name matches,
		/// or null.
		/// </summary>
		private CodeIssueProvider FindCodeIssue(CodeIssueProvider[] providers, string name)
		{
			if (providers == null)
				return null;
			int count = providers.Length;
			for (int i = 0; i < count; i++)
			{
				CodeIssueProvider item = providers[i];
				if (string.Compare(item.ProviderName, name, false) == 0)
					return item;
			}
			return null;
		}

		/// <summary>
		/// Maps an issue type to its marker style. Code smells use the light style, and any
		/// unlisted type is drawn as an error.
		/// </summary>
		private TextMarkerType GetTextMarkerType(CodeIssue issue)
		{
			switch (issue.Type)
			{
				case CodeIssueType.Hint:
					return TextMarkerType.Hint;
				case CodeIssueType.Error:
					return TextMarkerType.Error;
				case CodeIssueType.Warning:
					return TextMarkerType.Warning;
				case CodeIssueType.DeadCode:
					return TextMarkerType.DeadCode;
				case CodeIssueType.CodeSmell:
					return TextMarkerType.LightCodeSmell;
				default:
					return TextMarkerType.Error;
			}
		}

		/// <summary>
		/// Unbinds every cached issue of the document from its marker, then releases the document's
		/// markers and removes their entry. This method takes _IssuesSyncObject, through
		/// GetIssuesInDocument, while it already holds the _TextMarkers lock.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void InvalidateTextMarkersCache(TextDocument document)
		{
			if (document == null)
				return;
			lock (_TextMarkers)
			{
				IEnumerable<CodeIssue> issues = GetIssuesInDocument(document);
				if (issues != null)
				{
					foreach (CodeIssue issue in issues)
					{
						issue.RemoveTextMarkerBinding();
					}
				}
				if (_TextMarkers.ContainsKey(document))
				{
					List<ITextMarker> markers = _TextMarkers[document];
					ReleaseTextMarkers(markers);
					markers.Clear();
					_TextMarkers.Remove(document);
				}
			}
		}
		private void ReleaseTextMarkers(List<ITextMarker> markers)
		{
			if (markers == null)
				return;
			foreach (ITextMarker marker in markers)
				marker.Release();
		}

		/// <summary>
		/// Marker lists keyed by document. The dictionary itself is the lock object for every
		/// access to it.
		/// </summary>
		private Dictionary<TextDocument, List<ITextMarker>> _TextMarkers = new Dictionary<TextDocument, List<ITextMarker>>();
		/// <summary>
		/// Replaces any list already stored for the document without releasing it, so callers clear
		/// the old list first, as InvalidateCodeIssueMarkers does.
		/// </summary>
		private void CacheTextMarkers(TextDocument document, List<ITextMarker> markers)
		{
			lock (_TextMarkers)
			{
				_TextMarkers[document] = markers;
			}
		}

		#endregion

		/// <summary>
		/// Finds the first unreleased marker of the active document that contains the caret, in
		/// priority order, and reports whether its tooltip equals the given message. Only that
		/// first marker is compared, even if later markers also contain the caret.
		/// </summary>
		public bool CaretInside(string issueMsg)
		{
			if ( SolriNex.StrUtil.IsNullOrEmpty( issueMsg ) )
				return false;
			TextDocument document = SolriNex.Documents.ActiveTextDocument;
			if (document == null)
				return false;
			SourcePoint caretPoint = SolriNex.Caret.SourcePoint;
			// The dictionary is read here under the _TextMarkers lock used by the writers.
			lock (_TextMarkers)
			if (_TextMarkers.ContainsKey(document))
			{
				List<ITextMarker> markers = _TextMarkers[document];
				foreach (ITextMarker marker in markers)
				{
					if (!marker.IsReleased)
					{
						SourceRange markerRange = marker.Range;
						if( markerRange.Contains( caretPoint ) )
							return marker.TooltipText == issueMsg;
					}
				}
			}
			return false;
		}

		/// <summary>
		/// Uses the cached issues of the active document. Returns null when there is no active
		/// document.
		/// </summary>
		public IEnumerable<CodeIssue> GetIssuesAtPoint(SourcePoint point)
		{
			TextDocument document = SolriNex.Documents.ActiveTextDocument;
			if (document == null)
				return null;
			IEnumerable<CodeIssue> issues = GetIssuesInDocument(document);
			return GetIssuesAtPoint(issues, point);
		}

		/// <summary>
		/// Includes an issue when the line falls within its start and end lines, counting both
		/// ends, and returns the matches sorted by priority.
		/// </summary>
		public IEnumerable<CodeIssue> GetIssuesOnLine(int line)
		{
			TextDocument document = SolriNex.Documents.ActiveTextDocument;
			if (document == null)
				return null;
			IEnumerable<CodeIssue> issues = GetIssuesInDocument(document);
			if (issues == null)
				return null;
			List<CodeIssue> result = new List<CodeIssue>();
			foreach (CodeIssue issue in issues)
			{
				SourceRange range = issue.Range;
				if (line >= range.Start.Line && line <= range.End.Line)
					result.Add(issue);
			}
			SortCodeIssuesByPriority(result);
			return result;
		}

		/// <summary>
		/// Orders issues by the numeric value of their Type. A null issue compares through the
		/// default object comparer, which places null before any issue.
		/// </summary>
		public Comparison<CodeIssue> GetCodeIssuePriorityComparison()
		{
			Comparison<CodeIssue> comparePriority = delegate(CodeIssue first, CodeIssue second)
			{
				if (first == null || second == null)
					return Comparer<object>.Default.Compare(first, second);
				return Comparer<int>.Default.Compare((int)first.Type, (int)second.Type);
			};
			return comparePriority;
		}

		public IEnumerable<CodeIssue> GetIssuesAtPoint(SourceFile fileNode, SourcePoint point)
		{
			if (fileNode == null)
				return null;
			IEnumerable<CodeIssue> issues = GetCachedCodeIssues(fileNode);
			return GetIssuesAtPoint(issues, point);
		}

		/// <summary>
		/// Keeps the issues whose range contains the point, in their input order. A null input
		/// gives null.
		/// </summary>
		public IEnumerable<CodeIssue> GetIssuesAtPoint(IEnumerable<CodeIssue> issues, SourcePoint point)
		{
			if (issues == null)
				return null;
			List<CodeIssue> result = new List<CodeIssue>();
			foreach (CodeIssue issue in issues)
			{
				SourceRange range = issue.Range;
				if (range.Contains(point))
					result.Add(issue);
			}
			return result;
		}

		#region Issue Boundaries

		#region Before

		public CodeIssue GetIssueBefore(SourcePoint point)
		{
			TextDocument document = SolriNex.Documents.ActiveTextDocument;
			if (document == null)
				return null;
			IEnumerable<CodeIssue> issues = GetIssuesInDocument(document);
			return GetIssueBefore(issues, point);
		}

		public CodeIssue GetIssueBefore(SourceFile fileNode, SourcePoint point)
		{
			if (fileNode == null)
				return null;
			IEnumerable<CodeIssue> issues = GetCachedCodeIssues(fileNode);
			return GetIssueBefore(issues, point);
		}

		/// <summary>
		/// Walks the issues in CodeIssueRangeSorter order and stops at the first one whose end lies
		/// past the point. The result is the issue just before it, or null when the first issue
		/// already ends past the point.
		/// </summary>
		public CodeIssue GetIssueBefore(IEnumerable<CodeIssue> issues, SourcePoint point)
		{
			if (issues == null)
				return null;
			CodeIssue result = null;
			CodeIssue[] sortedIssues = SortByRange(issues);
			foreach (CodeIssue issue in sortedIssues)
			{
				if (issue.Range.End > point)
					break;
				result = issue;
			}
			return result;
		}
		#endregion
		#region After
		public CodeIssue GetIssueAfter(SourcePoint point)
		{
			TextDocument document = SolriNex.Documents.ActiveTextDocument;
			if (document == null)
				return null;
			IEnumerable<CodeIssue> issues = GetIssuesInDocument(document);
			return GetIssueAfter(issues, point);
		}
		public CodeIssue GetIssueAfter(SourceFile fileNode, SourcePoint point)
		{
			if (fileNode == null)
				return null;
			IEnumerable<CodeIssue> issues = GetCachedCodeIssues(fileNode);
			return GetIssueAfter(issues, point);
		}
		/// <summary>
		/// Returns the first issue, in CodeIssueRangeSorter order, whose start lies strictly after
		/// the point. Returns null when there is none.
		/// </summary>
		public CodeIssue GetIssueAfter(IEnumerable<CodeIssue> issues, SourcePoint point)
		{
			if (issues == null)
				return null;

			CodeIssue[] sortedIssues = SortByRange(issues);
			foreach (CodeIssue issue in sortedIssues)
			{
				if (issue.Range.Start > point)
					return issue;
			}
			return null;
		}
		#endregion
		#endregion

		#region Caret Issue Boundaries

		#region First

		public CodeIssue GetFirstIssueAtCaret()
		{
			return GetFirstIssueAtCaret(null);
		}
		/// <summary>
		/// Looks only at issues containing the caret of the active view, in cache order, and
		/// returns the first one the predicate accepts. A null predicate accepts any issue.
		/// </summary>
		public CodeIssue GetFirstIssueAtCaret(Predicate<CodeIssue> predicate)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null) return null;
			SourcePoint caretPoint = textView.Caret.SourcePoint;
			IEnumerable<CodeIssue> issues = GetIssuesAtPoint(caretPoint);
			if (issues == null) return null;

			List<CodeIssue> issuesAtCaret = new List<CodeIssue>(issues);

			for (int i = 0; i < issuesAtCaret.Count; i++)
			{
				CodeIssue issue = issuesAtCaret[i];
				if (predicate == null || predicate(issue))
					return issue;
			}
			return null;
		}

		#endregion
		#region Last

		public CodeIssue GetLastIssueAtCaret()
		{
			return GetLastIssueAtCaret(null);
		}
		/// <summary>
		/// Same as the first-issue lookup, but scans from the end of the cache order, so it returns
		/// the last accepted issue.
		/// </summary>
		public CodeIssue GetLastIssueAtCaret(Predicate<CodeIssue> predicate)
		{
			TextView textView = SolriNex.TextViews.Active;
			if (textView == null) return null;
			SourcePoint caretPoint = textView.Caret.SourcePoint;
			IEnumerable<CodeIssue> issues = GetIssuesAtPoint(caretPoint);
			if (issues == null) return null;

			List<CodeIssue> issuesAtCaret = new List<CodeIssue>(issues);

			for (int i = issuesAtCaret.Count - 1; i >= 0; i--)
			{
				CodeIssue issue = issuesAtCaret[i];
				if (predicate == null || predicate(issue))
					return issue;
			}
			return null;
		}
		#endregion
		#endregion

		/// <summary>
		/// Returns a sorted copy, leaving the input untouched. A null input gives an empty array.
		/// </summary>
		public static CodeIssue[] SortByRange(IEnumerable<CodeIssue> issues)
		{
			if (issues == null)
				return new CodeIssue[0];

			List<CodeIssue> temp = new List<CodeIssue>(issues);

			temp.Sort(new CodeIssueRangeSorter());

			return temp.ToArray();
		}

		#region CheckCodeIssues

		public IEnumerable<CodeIssue> CheckCodeIssues(SourceFile fileNode)
		{
			return CheckCodeIssues(null, fileNode);
		}

		/// <summary>
		/// Runs a single provider with the shared event args, which point at that provider only
		/// while it runs. Returns null when the file's language is unsupported, the provider is
		/// suppressed in this scope, or the provider throws. Exceptions are logged, except
		/// ThreadAbortException, which the runtime raises again after the catch block.
		/// </summary>
		private IEnumerable<CodeIssue> CheckCodeIssue(CheckCodeIssuesEventArgs ea, ScopeResolveResult resolvedScope, SourceFile fileNode, ISuppressionScope suppressionScope, CodeIssueProvider provider)
		{
			ea.Provider = provider;
			try
			{
				string languageID = SolriNex.Language.GetLanguageID(fileNode);
				if (!provider.IsLanguageSupported(languageID))
					return null;
				if( IsSuppressed( provider, suppressionScope ) )
					return null;
				return provider.GetCodeIssues(ea);
			}
			catch (Exception e)
			{
				if (!(e is System.Threading.ThreadAbortException))
					Log.SendException(e);
				return null;
			}
			finally
			{
				ea.Provider = null;
			}
		}

		/// <summary>
		/// True only when both Range and HighlightRange are empty, so an issue with nothing to show
		/// is dropped.
		/// </summary>
		private bool HasEmptyRanges(CodeIssue issue)
		{
			if (issue == null)
				return false;
			SourceRange range = issue.Range;
			if (range.IsEmpty)
				return issue.HighlightRange.IsEmpty;
			return false;
		}

		/// <summary>
		/// Calculates code issues
		/// </summary>
		/// <param name="resolvedScope">ScopeResolveResult from SourceModelUtils.ResolveScope(...) method</param>
		/// <param name="fileNode">SourceFile to check for issues in</param>
		public IEnumerable<CodeIssue> CheckCodeIssues(ScopeResolveResult resolvedScope, SourceFile fileNode)
		{
			return CheckCodeIssues(resolvedScope, fileNode, null);
		}

		/// <summary>
		/// Runs every enabled provider in order against the given scope, which defaults to the
		/// whole file. One event args object and one suppression scope are shared by all providers.
		/// When an abort is seen after a provider returns, that provider's issues are thrown away
		/// along with the remaining providers. The result is not cached here.
		/// </summary>
		public IEnumerable<CodeIssue> CheckCodeIssues(ScopeResolveResult resolvedScope, SourceFile fileNode, IElement scope)
		{
			if (fileNode == null)
				return null;
			CodeIssueProvider[] providers = EnabledProviders;
			if (providers == null)
				return null;
			_CalculationIsActive = true;
			_Aborted = false;
			List<CodeIssue> result = new List<CodeIssue>();
			try
			{
				if (scope == null)
					scope = fileNode;
				CheckCodeIssuesEventArgs ea = new CheckCodeIssuesEventArgs(null, scope);
				ea.SetResolvedScope(resolvedScope);

				ISuppressionScope suppressionScope = GetSuppressionScope(fileNode);
				foreach (CodeIssueProvider provider in providers)
				{
					IEnumerable<CodeIssue> issues = CheckCodeIssue(ea, resolvedScope, fileNode, suppressionScope, provider);

					// Checked after each provider finishes, so a stop request cannot interrupt a
					// provider that is still running.
					if (_Aborted) break;
					if (issues != null)
					{
						foreach (CodeIssue issue in issues)
						{
							if (!HasEmptyRanges(issue))
								result.Add(issue);
						}
					}
				}
			}
			finally
			{
				_CalculationIsActive = false;
			}
			return result;
		}

		#endregion

		#region CodeSmellEngine

		#region Code Smell

		/// <summary>
		/// Returns the code smells among the cached issues of the view's document whose lines are
		/// visible. Every early exit gives an empty list rather than null.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public IEnumerable<CodeSmell> GetCodeSmellsInView(TextView textView)
		{
			if (textView == null)
				return new List<CodeSmell>();
			TextDocument textDocument = textView.TextDocument;
			if (textDocument == null)
				return new List<CodeSmell>();
			IEnumerable<CodeIssue> issues = GetIssuesInDocument(textDocument);
			if (issues == null)
				return new List<CodeSmell>();
			IEnumerable<CodeIssue> issuesInView = GetIssuesInView(textView, issues);
			if (issuesInView == null)
				return new List<CodeSmell>();
			return GetCodeSmells(issuesInView);
		}

		#endregion

		#region Issue Cache

		#region Data

		/// <remarks>
		///	This member is intended to be used by code engines only.
		///	Use IssueServices.GetIssuesInDocument member to get cached issues.
		/// </remarks>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public IEnumerable<CodeIssue> GetCachedCodeIssues(SourceFile fileNode)
		{
			if (fileNode == null)
				return new List<CodeIssue>();
			fileNode = fileNode.GetSourceFileProxy();
			if (fileNode == null)
				return new List<CodeIssue>();
			lock (_IssuesSyncObject)
			{
				List<CodeIssue> cached = fileNode.HasData(STR_CodeIssues) ? fileNode.GetData<List<CodeIssue>>(STR_CodeIssues) : null;
				if (cached != null)
					return cached;
			}
			return new List<CodeIssue>();
		}

		/// <remarks>
		///	This member is intended to be used by code engines only.
		///	Use IssueServices.GetIssuesInDocument member to get cached issues.
		/// </remarks>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool HasCachedCodeIssues(SourceFile fileNode)
		{
			if (fileNode == null)
				return false;
			fileNode = fileNode.GetSourceFileProxy();
			if (fileNode == null)
				return false;
			lock (_IssuesSyncObject)
			{
				if (!fileNode.HasData(STR_CodeIssues))
					return false;
				List<CodeIssue> issues = fileNode.GetData<List<CodeIssue>>(STR_CodeIssues);
				return issues != null;
			}
		}

		/// <remarks>
		///	This member is intended to be used by code engines only.
		/// </remarks>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void CacheCodeIssues(SourceFile fileNode, IEnumerable<CodeIssue> codeIssues)
		{
			if (fileNode == null)
				return;
			fileNode = fileNode.GetSourceFileProxy();
			if (fileNode == null)
				return;
			lock (_IssuesSyncObject)
			{
				List<CodeIssue> heap = null;
				if (codeIssues != null)
					heap = new List<CodeIssue>(codeIssues);
				else
					heap = new List<CodeIssue>();
				fileNode.SetData(STR_CodeIssues, heap);
			}
		}

		/// <summary>
		/// Clears issues cache to be recreated later.
		/// </summary>
		/// <remarks>
		/// This member is intended to be used by code engines only.
		/// </remarks>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void InvalidateCache(TextDocument textDocument)
		{
			SourceFile fileNode = null;
			if (textDocument != null)
				fileNode = textDocument.FileNode as SourceFile;
			InvalidateCache(fileNode);
		}

		/// <summary>
		/// Clears issues cache to be recreated later.
		/// </summary>
		/// <remarks>
		/// This member is intended to be used by code engines only.
		/// </remarks>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void InvalidateCache(SourceFile fileNode)
		{
			if (fileNode == null)
				return;
			fileNode = fileNode.GetSourceFileProxy();
			if (fileNode == null)
				return;
			lock (_IssuesSyncObject)
			{
				if (fileNode.HasData(STR_CodeIssues))
					fileNode.SetData<List<CodeIssue>>(STR_CodeIssues, null);
			}
		}

		/// <summary>
		/// Updates issues data.
		/// </summary>
		/// <remarks>
		/// This member is intended to be used by code engines only.
		/// </remarks>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void AddCodeIssue(SourceFile fileNode, CodeIssue issue)
		{
			AddCodeIssues(fileNode, new CodeIssue[] { issue });
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void AddCodeIssues(SourceFile fileNode, IEnumerable<CodeIssue> issues)
		{
			try
			{
				if (fileNode == null)
					return;
				AddCachedCodeIssues(fileNode, issues);
				InvalidateUI();
			}
			catch (Exception e)
			{
				Log.SendException(e);
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void AddCachedCodeIssues(SourceFile fileNode, IEnumerable<CodeIssue> issues)
		{
			if (fileNode == null)
				return;
			fileNode = fileNode.GetSourceFileProxy();
			if (fileNode == null)
				return;
			lock (_IssuesSyncObject)
			{
				// Issues are added only when a cache entry exists. For a file that was never
				// cached or whose cache was invalidated, the call is silently ignored.
				if (!fileNode.HasData(STR_CodeIssues))
					return;
				List<CodeIssue> heap = fileNode.GetData<List<CodeIssue>>(STR_CodeIssues);
				if (heap == null)
					return;
				heap.AddRange(issues);
			}
		}
		const string STR_CodeIssues = "CodeIssues";

		/// <summary>
		/// Excludes issue from the issues data.
		/// </summary>
		/// <remarks>
		/// This member is intended to be used by code engines only.
		/// </remarks>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void RemoveCodeIssue(CodeIssue issue)
		{
			try
			{
				SourceFile fileNode = SolriNex.Source.ActiveFileNodeWithoutParse as SourceFile;
				if (fileNode == null)
					return;
				RemoveCachedCodeIssue(fileNode, issue);
				InvalidateUI();
			}
			catch (Exception e)
			{
				Log.SendException(e);
			}
		}

		/// <summary>
		/// Removes issue from the issues data.
		/// </summary>
		/// <remarks>
		/// This member is intended to be used by code engines only.
		/// </remarks>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void RemoveCachedCodeIssue(SourceFile fileNode, CodeIssue issue)
		{
			if (fileNode == null)
				return;
			
			fileNode = fileNode.GetSourceFileProxy();
			if (fileNode == null)
				return;

			lock (_IssuesSyncObject)
			{
				if (!fileNode.HasData(STR_CodeIssues))
					return;
				List<CodeIssue> heap = fileNode.GetData<List<CodeIssue>>(STR_CodeIssues);
				if (heap == null)
					return;
				// Removes only the first matching occurrence, and does nothing when the issue is
				// absent.
				heap.Remove(issue);
			}
		}

		#endregion

		#region UI

		/// <summary>
		/// Creates, sorts and caches current issues TextMarkers in raw form.
		/// </summary>
		/// <remarks>
		/// This member is intended to be used by code engines only.
		/// </remarks>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void InvalidateCodeIssueMarkers(TextDocument document)
		{
			if (document == null)
				return;
			InvalidateTextMarkersCache(document);
			IEnumerable<CodeIssue> issues = GetIssuesInDocument(document);
			if (issues == null)
				return;
			List<ITextMarker> markers = CreateTextMarkers(document, issues);
			CacheTextMarkers(document, markers);
		}

		#endregion

		#endregion

		#region GetIssuesInDocument

		/// <summary>
		/// Looks up the file node by the document's full name in its project, or in the active
		/// solution when it has no project. A document that cannot be resolved gives an empty list.
		/// </summary>
		public IEnumerable<CodeIssue> GetIssuesInDocument(TextDocument document)
		{
			SourceFile fileNode = null;
			if (document != null)
			{
				ProjectElement project = document.ProjectElement;
				if (project != null)
					fileNode = project.FindSourceFile(document.FullName);
				else
				{
					SolutionElement solution = SolriNex.Source.ActiveSolution;
					if (solution != null)
						fileNode = solution.FindSourceFile(document.FullName);
				}
			}
			return GetCachedCodeIssues(fileNode);
		}

		/// <summary>
		/// Returns a new list sorted by priority, so the cached list keeps its own order.
		/// </summary>
		public IEnumerable<CodeIssue> GetIssuesInDocumentByPriority(TextDocument document)
		{
			List<CodeIssue> result = new List<CodeIssue>();
			IEnumerable<CodeIssue> issues = GetIssuesInDocument(document);
			if (issues != null)
				result.AddRange(issues);
			SortCodeIssuesByPriority(result);
			return result;
		}

		/// <summary>
		/// The view must not be null, because its document is read before any check.
		/// </summary>
		public IEnumerable<CodeIssue> GetIssuesInView(TextView view)
		{
			TextDocument document = view.TextDocument;
			if (document == null)
				return new List<CodeIssue>();
			IEnumerable<CodeIssue> issues = GetIssuesInDocument(document);
			if (issues == null)
				return new List<CodeIssue>();
			return GetIssuesInView(view, issues);
		}

		public IEnumerable<CodeIssue> GetIssuesInViewByPriority(TextView view)
		{
			List<CodeIssue> result = new List<CodeIssue>();
			IEnumerable<CodeIssue> issues = GetIssuesInView(view);
			if (issues != null)
				result.AddRange(issues);
			SortCodeIssuesByPriority(result);
			return result;
		}

		#endregion

		#region GetWorst

		/// <summary>
		/// Overloads that reduce a document or file to its cached issues and then rank them with
		/// the enumerable overload.
		/// </summary>
		public CodeIssueType GetWorst(TextDocument textDocument)
		{
			if (textDocument == null)
				return CodeIssueType.None;
			IEnumerable<CodeIssue> issues = GetIssuesInDocument(textDocument);
			return GetWorst(issues);
		}

		public CodeIssueType GetWorst(TextDocument textDocument, params CodeIssueType[] skipTypes)
		{
			if (textDocument == null)
				return CodeIssueType.None;
			IEnumerable<CodeIssue> issues = GetIssuesInDocument(textDocument);
			return GetWorst(issues, skipTypes);
		}

		public CodeIssueType GetWorst(SourceFile fileNode)
		{
			if (fileNode == null)
				return CodeIssueType.None;
			IEnumerable<CodeIssue> issues = GetCachedCodeIssues(fileNode);
			return GetWorst(issues);
		}

		public CodeIssueType GetWorst(SourceFile fileNode, params CodeIssueType[] skipTypes)
		{
			if (fileNode == null)
				return CodeIssueType.None;
			IEnumerable<CodeIssue> issues = GetCachedCodeIssues(fileNode);
			return GetWorst(issues, skipTypes);
		}

		/// <summary>
		/// Passing null binds to the params array itself, so no type is skipped.
		/// </summary>
		public CodeIssueType GetWorst(IEnumerable<CodeIssue> issues)
		{
			return GetWorst(issues, null);
		}

		/// <summary>
		/// Returns Error as soon as one is found. Otherwise it keeps the largest enum value seen,
		/// with DeadCode ranked as Custom. Skipping is checked before that mapping, so skipping
		/// Custom does not skip DeadCode. For example, issues of type Hint and DeadCode give
		/// whichever of Hint and Custom has the larger value, and no issues give None.
		/// </summary>
		public CodeIssueType GetWorst(IEnumerable<CodeIssue> issues, params CodeIssueType[] skipTypes)
		{
			if (issues == null)
				return CodeIssueType.None;
			CodeIssueType worstIssueType = CodeIssueType.None;
			foreach (CodeIssue issue in issues)
			{
				if (skipTypes == null || Array.IndexOf(skipTypes, issue.Type) < 0)
				{
					CodeIssueType issueType = issue.Type;
					if (issueType == CodeIssueType.Error)
						return issueType;
					if (issueType == CodeIssueType.DeadCode)
						issueType = CodeIssueType.Custom;
					if (issueType > worstIssueType)
						worstIssueType = issueType;
				}
			}
			return worstIssueType;
		}

		#endregion

		#region GetNext/GetPrevious

		public CodeIssue GetNextIssue(CodeIssue issue)
		{
			return GetNextIssue(issue, NavigationDirection.Forward, null);
		}

		public CodeIssue GetNextIssue(CodeIssue issue, Predicate<CodeIssue> predicate)
		{
			return GetNextIssue(issue, NavigationDirection.Forward, predicate);
		}

		public CodeIssue GetPreviousIssue(CodeIssue issue)
		{
			return GetNextIssue(issue, NavigationDirection.Backward, null);
		}

		public CodeIssue GetPreviousIssue(CodeIssue issue, Predicate<CodeIssue> predicate)
		{
			return GetNextIssue(issue, NavigationDirection.Backward, predicate);
		}

		/// <summary>
		/// Sorts the cached issues of the active file by range, then applies the predicate if one
		/// is given. When the current issue itself fails the predicate, it is not in the list, so
		/// the nearest issue by start point is returned instead. Otherwise the method finds the
		/// issue with == and steps past neighbours that start at the same point. It returns null
		/// when it runs off either end or the issue is not found.
		/// </summary>
		private CodeIssue GetNextIssue(CodeIssue issue, NavigationDirection direction, Predicate<CodeIssue> predicate)
		{
			SourceFile file = SolriNex.Source.ActiveSourceFile;
			if (file == null)
				return null;
			IEnumerable<CodeIssue> issues = GetCachedCodeIssues(file);

			List<CodeIssue> issuesList = new List<CodeIssue>(issues);
			issuesList.Sort(new CodeIssueRangeSorter());
			
			if (predicate != null)
				issuesList = issuesList.FindAll(predicate);

			if (predicate != null && predicate(issue) == false)
				return FindClosestIssue(issuesList, issue, direction);

			int count = issuesList.Count;
			for (int i = 0; i < count; i++)
			{
				CodeIssue item = issuesList[i];
				if (item == issue)
				{
					// The loop body is empty because SkipSimilarRangeIssue moves the index itself.
					// For example, with starts at 1:1, 1:1 and 3:5, moving forward from index 0
					// passes index 1 and stops at index 2.
					while (SkipSimilarRangeIssue(issuesList, issue, ref i, direction))
						;
					if ((i >= count) || (i < 0))
						break;
					return issuesList[i];
				}
			}
			return null;
		}

		/// <summary>
		/// Moves the index one step and returns true while the entry there starts at the same point
		/// as the issue. This keeps the caller stepping, and the caller checks the bounds once it
		/// stops.
		/// </summary>
		private bool SkipSimilarRangeIssue(List<CodeIssue> issuesList, CodeIssue issue, ref int i, NavigationDirection direction)
		{
			if (direction == NavigationDirection.Forward)
			{
				i++;
				return i < issuesList.Count && issuesList[i].Range.Start == issue.Range.Start;
			}
			else if (direction == NavigationDirection.Backward)
			{
				i--;
				return i >= 0 && issuesList[i].Range.Start == issue.Range.Start;
			}
			return false;
		}

		/// <summary>
		/// Finds closest issue in a sorted list.
		/// </summary>
		/// <param name="issuesList">Sorted list of issues, where issue should be looked at and issues in this list should have a valid .Start property (point)</param>
		/// <param name="issue">Issue to find closest to</param>
		private CodeIssue FindClosestIssue(List<CodeIssue> issuesList, CodeIssue issue, NavigationDirection direction)
		{
			if (issuesList == null)
				return null;

			Predicate<CodeIssue> match = null;

			// Forward returns the first issue starting at or after the issue's start, and Backward
			// returns the last issue starting at or before it.
			if (direction == NavigationDirection.Forward)
			{
				match = delegate(CodeIssue test)
				{
					return test != null && test.Range.Start >= issue.Range.Start;
				};

				return issuesList.Find(match);
			}
			else if (direction == NavigationDirection.Backward)
			{
				match = delegate(CodeIssue test)
				{
					return test != null && test.Range.Start <= issue.Range.Start;
				};

				return issuesList.FindLast(match);
			}

			return null;
		}

		#endregion

		#region Manipulation

		/// <summary>
		/// Creates a new icon on every call. Any unlisted type, such as None, gets the plain base
		/// icon.
		/// </summary>
		private IssueIcon GetIssueIconFromType(CodeIssueType issueType)
		{
			switch (issueType)
			{
				case CodeIssueType.CodeSmell:
					return new CodeIssues.Icons.CodeSmell();
				case CodeIssueType.Custom:
					return new CodeIssues.Icons.Custom();
				case CodeIssueType.DeadCode:
					return new CodeIssues.Icons.DeadCode();
				case CodeIssueType.Error:
					return new CodeIssues.Icons.Error();
				case CodeIssueType.Hint:
					return new CodeIssues.Icons.Hint();
				case CodeIssueType.Warning:
					return new CodeIssues.Icons.Warning();
				default:
					return new IssueIcon();
			}
		}

		#endregion

		#region IIssueService stubs for Engines

		/// <summary>
		/// Refreshes the engine's UI when one is loaded, then always rebuilds the markers of the
		/// active document only.
		/// </summary>
		public void InvalidateUI()
		{
			if (Engine != null)
				_Engine.InvalidateUI();
			InvalidateCodeIssueMarkers();
		}

		public void InvalidateSolutionUI()
		{
			if (Engine != null)
				_Engine.InvalidateSolutionUI();
		}

		/// <summary>
		/// Backing field for CanCheckIssuesInXAML, which is off until it is set.
		/// </summary>
		bool _CanCheckXAMLFiles;
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool CanCheckIssuesInXAML
		{
			get
			{
				return _CanCheckXAMLFiles;
			}
			set
			{
				_CanCheckXAMLFiles = value;
			}
		}

		/// <summary>
		/// Requires a document in a real, non-miscellaneous project with a language extension. XAML
		/// counts only when XAML checking is turned on; otherwise only C# and Basic qualify.
		/// </summary>
		public bool CanCheckCodeIssues(TextDocument document)
		{
			if (document == null)
				return false;
			ProjectElement project = document.ProjectElement;
			if (project == null || project.IsMiscProject)
				return false;
			LanguageExtensionBase language = document.LanguageExtension;
			if (language == null) return false;
			if (CanCheckIssuesInXAML && SolriNex.Language.IsXAMLLanguage(language.LanguageID))
				return true;
			return SolriNex.Language.IsCSharpLanguage(language.LanguageID) || SolriNex.Language.IsBasicLanguage(language.LanguageID);
		}

		/// <summary>
		/// Returns null when no engine can be loaded, which makes CreateTextMarkers skip the issue.
		/// </summary>
		public ITextMarker CreateTextMarker(TextMarkerType markerType, TextDocument document, SourceRange range)
		{
			if (Engine == null )
				return null;
			return Engine.CreateTextMarker(markerType, document, range);
		}

		#endregion

		#region Options

		public DecoupledStorage GetIssuesStorage()
		{
			return SolriNex.Options.GetStorage(STR_EditorCodeAnalysis, STR_IssueServices);
		}

		#endregion

		#region Suppress Code Issues

		/// <summary>
		/// Null arguments return false. Otherwise the answer comes from Engine, which these
		/// suppression members read without a null test.
		/// </summary>
		public bool IsSuppressed(CodeIssueProvider provider, IElement element)
		{
			if (provider == null || element == null)
				return false;
			return Engine.IsSuppressed(provider, element);
		}

		public bool IsSuppressed(CodeIssueProvider provider, ISuppressionScope scope)
		{
			if (provider == null || scope == null)
				return false;
			return Engine.IsSuppressed(provider, scope);
		}

		public ISuppressionScope GetSuppressionScope(IElement element)
		{
			if ( element == null )
				return null;
			return Engine.GetSuppressionScope(element);
		}

		#endregion
		
		#region SourceModel

		public IEnumerable<IElement> GetEnumerable(IElement element)
		{
			return GetEnumerable(element, null);
		}

		public IEnumerable<IElement> GetEnumerable(IElement element, IElementFilter filter)
		{
			return SourceModelUtils.GetElementEnumerator(element, filter);
		}

		#endregion

		/// <summary>
		/// Reads _Engine directly, so this call never triggers loading the engine.
		/// </summary>
		public void RefreshActiveDocumentIssues()
		{
			if( _Engine != null )
				_Engine.RefreshActiveDocumentIssues();
		}
		
		/// <summary>
		/// Without an engine, it reports an empty description and zero progress.
		/// </summary>
		public WideAnalysisProgressInfo GetWideAnalysisProgressInfo()
		{
			if( Engine == null)
				return new WideAnalysisProgressInfo(string.Empty, 0);
			return Engine.GetWideAnalysisProgressInfo();
		}

		/// <summary>
		/// Matches by exact, case-sensitive provider name among all registered providers, including
		/// disabled ones.
		/// </summary>
		public CodeIssueProvider Get( string name )
		{
			return FindCodeIssue(Providers, name);
		}


		/// <summary>
		/// Only sets the abort flag while a calculation is active, and CheckCodeIssues looks at it
		/// after the current provider returns.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void StopCalculation()
		{
			if( !_CalculationIsActive )
				return;
			_Aborted = true;
		}

		/// <summary>
		/// Exact, case-sensitive match against the two supported language IDs.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool IsLanguageSupported(string languageID)
		{
			if (string.IsNullOrEmpty(languageID))
				return false;
			return languageID == "CSharp" || languageID == "Basic";
		}

		public void DrawIcon(Graphics graphics, Rectangle rectangle, CodeIssueType issueType)
		{
			IssueIcon icon = GetIssueIconFromType(issueType);
			icon.Draw(graphics, rectangle);
		}

		/// <summary>
		/// Dropping the closing document's markers releases them and removes the document key from
		/// _TextMarkers.
		/// </summary>
		private void EventNexus_DocumentClosing(DocumentEventArgs ea)
		{
			TextDocument document = ea.Document as TextDocument;
			if (document == null)
				return;
			InvalidateTextMarkersCache(document);
		}

		/// <summary>
		/// True only between the start and the end of a CheckCodeIssues run.
		/// </summary>
		public bool CalculationIsActive
		{
			get
			{
				return _CalculationIsActive;
			}
		}

		/// <summary>
		/// This property and the three after it report false when no engine is loaded, and
		/// otherwise return the engine's value.
		/// </summary>
		public bool CodeFixHintIsActive
		{
			get
			{
				if (Engine == null)
					return false;
				return Engine.CodeFixHintIsActive;
			}
		}

		public bool ZoomWindowHintIsActive
		{
			get
			{
				if (Engine == null)
					return false;
				return Engine.ZoomWindowHintIsActive;
			}
		}

		public bool IsEnabled
		{
			get
			{
				if (Engine == null)
					return false;
				return Engine.IsEnabled;
			}
		}

		public bool IsSolutionWide
		{
			get
			{
				if (Engine == null)
					return false;
				return Engine.IsSolutionWide;
			}
		}

		#endregion

		#endregion
	}
}
