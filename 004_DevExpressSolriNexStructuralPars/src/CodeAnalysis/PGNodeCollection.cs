/*
 * A typed list of program graph nodes that can also run assignment analysis over its items. Detect
 * wraps the items in a new parentless sequence node through GetAnalysisNode and asks it for the
 * detection result, discarding the return state.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis {
    public class PGNodeCollection : System.Collections.CollectionBase {
        public int Add(PGNode aPGNode) {
            return List.Add(aPGNode);
        }

        public int IndexOf(PGNode aPGNode) {
            for(int i = 0; i < List.Count; i++) {
                if(this[i] == aPGNode)
                    return i;
            }
            return -1;
        }

        public void Insert(int index, PGNode aPGNode) {
            List.Insert(index, aPGNode);
        }

        public void Remove(PGNode aPGNode) {
            List.Remove(aPGNode);
        }

        public PGNode Find(PGNode aPGNode) {
            foreach(PGNode c in this) {
                if(c == aPGNode)
                    return c;
            }
            return null;
        }

        public bool Contains(PGNode aPGNode) {
            return Find(aPGNode) != null;
        }


        public PGSequenceNode GetAnalysisNode() {
            // AddNode does not change an item's Parent, so items keep the parent they were built
            // with; the wrapper only orders them.
            PGSequenceNode result = new PGSequenceNode(null);

            for (int i = 0; i < Count; i++)
                result.AddNode(this[i]);

            return result;
        }

        public AssignmentAnalysisResult Detect(string refName) {
            // The short form considers flow breaks and passes no resolver, so parameter lookups
            // fall back to the element's own GetDeclaration.
            return Detect(refName, true, null);
        }
        
        public AssignmentAnalysisResult Detect(string refName, bool considerFlowBreaks, ISourceTreeResolver resolver) {
            PGSequenceNode aPGNode = GetAnalysisNode();
            ReturnState returnState;

            return aPGNode.GetDetectionResult(refName, considerFlowBreaks, resolver, out returnState);
        }

        public PGNode this[int index] {
            get { return (PGNode) List[index]; }
            set { List[index] = value; }
        }
    }
}
