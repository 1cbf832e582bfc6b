/*
 * Answers whether control flow through a code element, or a list of element nodes, is broken, for
 * example by a break, throw or return, and which kind of break it was. Each Detect overload builds
 * a program graph with PGConstructor in parallel loop mode and asks the root node for its result.
 * Lists are wrapped in one sequence node, so their results combine in order.
 */
using System.Collections;
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis {
	public class FlowBreakAnalysis {

		private FlowBreakAnalysis() {
		}

		static private FlowBreakAnalysisResult GetFlowBreakDetectionResult(PGNode node, out FlowBreakElementType flowBreak) {
			flowBreak = FlowBreakElementType.None;			
			// A null graph counts as unbroken, and flowBreak stays None.
			if (node == null) return FlowBreakAnalysisResult.NotBreaked;
			return node.GetFlowBreakDetectionResult(out flowBreak);
		}

		static private FlowBreakAnalysisResult GetFlowBreakDetectionResult(PGNodeCollection collection, out FlowBreakElementType flowBreak) {
			// The wrapper has no parent; it exists only so that the nodes' results combine as one
			// sequence.
			PGSequenceNode sequenceNode = new PGSequenceNode(null);
			for (int i = 0; i < collection.Count; i++) {
				sequenceNode.AddNode(collection[i]);
			}
			return GetFlowBreakDetectionResult(sequenceNode, out flowBreak);
		}

		static public FlowBreakAnalysisResult Detect(LanguageElement element) {
				FlowBreakElementType flowBreak;
				return Detect(element, out flowBreak); 
		}
		static public FlowBreakAnalysisResult Detect(LanguageElement element, out FlowBreakElementType flowBreak) {
			PGConstructor pgc = new PGConstructor();
			// Parallel loop mode is set before the graph is built, so it affects how loops are
			// turned into nodes.
			pgc.LoopsMode = PGConstructorCalculationMode.Parallel;
			PGNode node = pgc.GetPGNodeFromElement(null, element);
			return GetFlowBreakDetectionResult(node, out flowBreak);			
		}

		static public FlowBreakAnalysisResult Detect(ArrayList nodes) {
				FlowBreakElementType flowBreak;
				return Detect(nodes, out flowBreak);
		}
		static public FlowBreakAnalysisResult Detect(ArrayList nodes, out FlowBreakElementType flowBreak) {
			PGConstructor pgc = new PGConstructor();
			pgc.LoopsMode = PGConstructorCalculationMode.Parallel;
			PGNodeCollection parallelNodes = pgc.GetPGNodeCollectionFromElementNodes(null, nodes);
			return GetFlowBreakDetectionResult(parallelNodes, out flowBreak);
		}

		static public FlowBreakAnalysisResult Detect(NodeList nodes) {
			FlowBreakElementType flowBreak;
			return Detect(nodes, out flowBreak);
		}

		static public FlowBreakAnalysisResult Detect(NodeList nodes, out FlowBreakElementType flowBreak) {
			flowBreak = FlowBreakElementType.None;
			// An empty or null list returns NotBreaked with None and builds no graph.
			if(nodes == null || nodes.Count == 0)
				return FlowBreakAnalysisResult.NotBreaked;
			// The nodes are copied into an ArrayList so that the ArrayList overload can build the
			// graph.
			ArrayList dest = new ArrayList();
			for(int i = 0; i < nodes.Count; ++i) {
				dest.Add(nodes[i]);
			}
			return Detect(dest, out flowBreak);
		}
	}
}
