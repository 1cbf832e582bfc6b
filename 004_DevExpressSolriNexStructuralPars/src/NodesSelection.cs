using System.Collections;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The nodes of a member body (the scope) that a source range selects: the statements of the
	/// innermost node holding the range that lie inside it, with the code before and after them in
	/// the scope as selections of their own (extract method asks how a variable is used in each).
	/// </summary>
	public class NodesSelection {
		readonly LanguageElement _Scope;
		readonly SourceRange _Range;
		readonly ArrayList _Nodes;
		readonly ArrayList _NodesBefore;
		readonly ArrayList _NodesAfter;
		readonly bool _IsRangeEnclosedInLoop;
		NodesSelection _SelectionBefore;
		NodesSelection _SelectionAfter;

		NodesSelection(LanguageElement scope, SourceRange range, ArrayList nodes, ArrayList nodesBefore, ArrayList nodesAfter, bool isRangeEnclosedInLoop) {
			_Scope = scope;
			_Range = range;
			_Nodes = nodes;
			_NodesBefore = nodesBefore;
			_NodesAfter = nodesAfter;
			_IsRangeEnclosedInLoop = isRangeEnclosedInLoop;
		}
		static LanguageElement FindChildHolding(LanguageElement parent, SourceRange range) {
			foreach (LanguageElement child in parent.Nodes)
				if (child.Range.Contains(range) && child.Range != range)
					return child;
			foreach (LanguageElement child in parent.DetailNodes)
				if (child.Range.Contains(range) && child.Range != range)
					return child;
			return null;
		}
		static bool IsLoop(LanguageElement element) {
			return element is While || element is Do || element is For || element is ForEach;
		}
		/// <summary>
		/// Null for a null scope. Before holds the nodes that end before the selection at every
		/// level from the scope down (in source order), after those that start after it, from the
		/// innermost level out.
		/// </summary>
		public static NodesSelection Get(LanguageElement scope, SourceRange range) {
			if (scope == null)
				return null;
			LanguageElement container = scope;
			for (LanguageElement child = FindChildHolding(container, range); child != null; child = FindChildHolding(container, range))
				container = child;
			ArrayList nodes = new ArrayList();
			foreach (LanguageElement node in container.Nodes)
				if (range.Contains(node.Range))
					nodes.Add(node);
			SourceRange selected = range;
			if (nodes.Count == 0 && container != scope) {
				nodes.Add(container);
				selected = container.Range;
				container = container.Parent;
			}
			ArrayList before = new ArrayList();
			ArrayList after = new ArrayList();
			bool inLoop = false;
			for (LanguageElement level = container; level != null; level = level.Parent) {
				ArrayList levelBefore = new ArrayList();
				foreach (LanguageElement node in level.Nodes) {
					if (!(selected.Start < node.Range.End))
						levelBefore.Add(node);
					else if (!(node.Range.Start < selected.End))
						after.Add(node);
				}
				before.InsertRange(0, levelBefore);
				if (level == scope)
					break;
				inLoop |= IsLoop(level);
				selected = level.Range;
			}
			return new NodesSelection(scope, range, nodes, before, after, inLoop);
		}
		public LanguageElement Scope { get { return _Scope; } }
		public SourceRange Range { get { return _Range; } }
		/// <summary>
		/// The selected nodes, in source order.
		/// </summary>
		public ArrayList Nodes { get { return _Nodes; } }
		/// <summary>
		/// The code of the scope before the selection, as a selection of its own (its range is
		/// the scope's start to the selection's start).
		/// </summary>
		public NodesSelection SelectionBefore {
			get {
				if (_SelectionBefore == null)
					_SelectionBefore = new NodesSelection(_Scope, new SourceRange(_Scope.Range.Start, _Range.Start), _NodesBefore, new ArrayList(), _Nodes, false);
				return _SelectionBefore;
			}
		}
		public NodesSelection SelectionAfter {
			get {
				if (_SelectionAfter == null)
					_SelectionAfter = new NodesSelection(_Scope, new SourceRange(_Range.End, _Scope.Range.End), _NodesAfter, _Nodes, new ArrayList(), false);
				return _SelectionAfter;
			}
		}
		/// <summary>
		/// A loop of the scope holds the selection, so its code may run again after it.
		/// </summary>
		public bool IsRangeEnclosedInLoop { get { return _IsRangeEnclosedInLoop; } }
		/// <summary>
		/// The selected code returns from the scope (a return outside a lambda or anonymous method
		/// of its own).
		/// </summary>
		public bool HasReturnFlowBreaks {
			get {
				foreach (LanguageElement node in _Nodes)
					if (HasReturn(node))
						return true;
				return false;
			}
		}
		static bool HasReturn(LanguageElement element) {
			if (element is Return)
				return true;
			if (element is AnonymousMethodExpression || element is LambdaExpression)
				return false;
			foreach (LanguageElement node in element.Nodes)
				if (HasReturn(node))
					return true;
			foreach (LanguageElement node in element.DetailNodes)
				if (HasReturn(node))
					return true;
			return false;
		}
		/// <summary>
		/// How the selected code reads and writes the variable, following its flow.
		/// </summary>
		public AssignmentAnalysisResult AnalyseAssignments(BaseVariable variable, bool considerFlowBreaks, ISourceTreeResolver resolver) {
			if (variable == null || _Nodes.Count == 0)
				return AssignmentAnalysisResult.NotReferencedAndNotAssigned;
			PGNodeCollection flow = new PGConstructor().GetPGNodeCollectionFromElementNodes(null, _Nodes);
			return flow.Detect(variable.Name, considerFlowBreaks, resolver);
		}
	}
}
