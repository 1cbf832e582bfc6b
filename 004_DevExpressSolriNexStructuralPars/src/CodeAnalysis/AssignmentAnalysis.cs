/*
 * Reports how a named variable is written and read inside a code element or a list of element
 * nodes: a PGConstructor turns the input into a graph node or node collection, which computes the
 * AssignmentAnalysisResult. The shorter Detect overloads pass considerFlowBreaks as true and no
 * resolver. ParamererCanBeReturn runs that detection over a parameter's parent method.
 */
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis
{
	public class AssignmentAnalysis
	{
	public AssignmentAnalysis()
	{
	}

		#region Detect
		public static AssignmentAnalysisResult Detect(LanguageElement element, string refName)
		{
			return Detect(element, refName, true, null);
		}

		public static AssignmentAnalysisResult Detect(LanguageElement element, string refName, bool considerFlowBreaks, ISourceTreeResolver resolver)
		{
			PGConstructor Constructor = new PGConstructor();
			PGNode Node = Constructor.GetPGNodeFromElement(null, element);
			// An element that yields no graph node is reported as neither read nor written.
			if (Node == null)
				return AssignmentAnalysisResult.NotReferencedAndNotAssigned;
			else
			{
				// The node also reports a return status, but it is discarded here; only the
				// detection result is passed back.
				ReturnState NodeReturnStatus;
				return Node.GetDetectionResult(refName, considerFlowBreaks, resolver, out NodeReturnStatus);
			}
		}

		public static AssignmentAnalysisResult Detect(LanguageElement element, string refName, ISourceTreeResolver resolver)
		{
			return Detect(element, refName, true, resolver);
		}

		public static AssignmentAnalysisResult Detect(ArrayList nodes, string refName)
		{
			return Detect(nodes, refName, true);
		}

		public static AssignmentAnalysisResult Detect(ArrayList nodes, string refName, bool considerFlowBreaks)
		{
			PGConstructor Constructor = new PGConstructor();
			// The list overloads take no resolver, so the collection is asked with null.
			PGNodeCollection Collection = Constructor.GetPGNodeCollectionFromElementNodes(null, nodes);
			return Collection.Detect(refName, considerFlowBreaks, null);
		}
		#endregion
		public static bool ParamererCanBeReturn(Param param)
		{
			if (param == null)
				return false;
			Method methodParent = param.GetParentMethod();
			if (methodParent == null)
				return false;
			// An out parameter gives true without running the detection, and one that is neither
			// by reference nor out gives false, so only a by-reference parameter reaches the
			// switch.
			if (param.IsOutParam)
				return true;
			else if (!param.IsReferenceParam && !param.IsOutParam)
				return false;
			// These results mean the incoming value is never read before being written, or may not
			// be read at all; every reference-first or undetermined result keeps the parameter by
			// reference, and so does an assignment on some paths only (the others pass the incoming
			// value back).
			AssignmentAnalysisResult detectionResult = AssignmentAnalysis.Detect(methodParent, param.Name);
			switch (detectionResult)
			{
				case AssignmentAnalysisResult.AssignedBeforeReferenced:
				case AssignmentAnalysisResult.AssignedOnly:
				case AssignmentAnalysisResult.FirstUseIsAssignment:
				case AssignmentAnalysisResult.NotReferencedAndNotAssigned:
					return true;
				default:
					return false;
			}
		}

	}
}
