/*
 * Turns a syntax tree of language elements into a program graph of sequence, parallel and term
 * nodes. GetPGNodeFromElement is the entry point: composite elements are routed by kind to a
 * builder that creates a node, recurses into child elements with that node as parent and adds the
 * results, while statements, expressions and variables become numbered terms. Several builders
 * return null for empty content, and AddNode drops null, so empty parts vanish from the graph.
 * Empty terms are added where control may skip a part, such as an if without else or a switch
 * without default.
 */
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis {
    public class PGConstructor {
        /// <summary>
        /// Decides whether While, ForEach and For bodies are modelled as always running (Sequence)
        /// or as an alternative to an empty term for zero iterations (Parallel); Using and Lock
        /// bodies always run in order. It is read only during building, so it must be set before
        /// GetPGNodeFromElement is called.
        /// </summary>
        private PGConstructorCalculationMode _LoopsMode;

        public PGConstructor() {
            _LoopsMode = PGConstructorCalculationMode.Sequence;

            // Resets the static counters shared by all term nodes, so numbering restarts at 0 for
            // every new constructor and for any graph built after it.
            PGTermNode.RefreshCounters();
        }

        private bool IsSimpleNode(LanguageElement element) {
            // An element flagged CompletesPrevious is never made a term here, even if it is a
            // statement.
            if(element == null || element.CompletesPrevious)
                return false;

            return (element is Statement) || (element is Expression) || (element is Variable) || (element is InitializedVariable);
        }

        private bool IsParallelNode(LanguageElement element) {
            return (element is If) || (element is Switch) || (element is ConditionalExpression);
        }

        private bool IsSequenceNode(LanguageElement element) {
            // Loops, blocks, using, lock, try and unsafe blocks run their parts one after another,
            // so they map to a sequence node at the top, even when alternatives are nested inside.
            return (element is Method) || (element is Block) || (element is Do) ||
                   (element is While) || (element is For) || (element is ForEach) ||
                   (element is UsingStatement) || (element is Lock) || (element is Try) ||
                   (element is UnsafeStatement);
        }

        private bool IsCompositeNode(LanguageElement element) {
            return IsSequenceNode(element) || IsParallelNode(element);
        }

        private Finally GetFinallyForTry(Try element) {
            Finally finallyElement = null;

            if(element == null)
                return finallyElement;


            // Catch and finally follow the try as siblings, not as children. The walk skips
            // catches and stops at the first sibling that is neither: for try, catch, catch,
            // finally it steps from catch to catch to finally and returns the finally; for try,
            // catch, return it returns null.
            LanguageElement aNextFinally = (element as LanguageElement).NextSibling;

            while(aNextFinally != null) {
                if(!(aNextFinally is Catch) && !(aNextFinally is Finally))
                    break;

                if(aNextFinally is Catch)
                    aNextFinally = aNextFinally.NextSibling;

                if(aNextFinally is Finally) {
                    finallyElement = aNextFinally as Finally;
                    break;
                }

            }

            return finallyElement;
        }

        private PGSequenceNode GetPGNodeFromSequenceBlock(PGNode parent, LanguageElement element) {
            if(element == null)
                return null;

            return GetPGNodeFromSequelceElements(parent, element.Nodes);
        }

        private PGSequenceNode GetPGNodeFromSequelceElements(PGNode parent, NodeList nodes) {
            // Returns null rather than an empty sequence when there are no children, so callers
            // can drop the part; null child results are dropped by AddNode.
            if(nodes == null || nodes.Count == 0)
                return null;

            PGSequenceNode result = new PGSequenceNode(parent);

            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement aLangElem = nodes[i] as LanguageElement;

                if(aLangElem == null)
                    continue;

                PGNode aNode = GetPGNodeFromElement(result, aLangElem);
                result.AddNode(aNode);
            }

            return result;
        }

        private PGSequenceNode GetPGNodeFromPriorConditionCycle(PGNode parent,
                                                                LanguageElement element) {
            if(element == null)
                return null;

            PGSequenceNode result = new PGSequenceNode(parent);

            PGNode aDetailNode = null;
            // The first detail node is taken as the part evaluated before the body and is placed
            // ahead of it.
            if(element.DetailNodes.Count > 0)
                aDetailNode = GetPGNodeFromElement(result, element.DetailNodes[0] as LanguageElement);

            result.AddNode(aDetailNode);

            // In Parallel mode a while or foreach body becomes one alternative beside an empty
            // term that stands for zero iterations, so a root loop with header term A and body
            // term B prints A+(B|Empty).
            if(_LoopsMode == PGConstructorCalculationMode.Parallel && ((element is While) || (element is ForEach))) {
                PGParallelNode aLoopNode = new PGParallelNode(result);
                PGSequenceNode aLoopBody = GetPGNodeFromSequenceBlock(aLoopNode, element);
                aLoopNode.AddNode(aLoopBody);

                PGTermNode emptyBranch = new PGTermNode(aLoopNode);
                aLoopNode.AddNode(emptyBranch);

                result.AddNode(aLoopNode);
                return result;
            }

            PGSequenceNode aBodyNode = GetPGNodeFromSequenceBlock(result, element);
            result.AddNode(aBodyNode);

            return result;
        }

        private PGSequenceNode GetPGNodeFromPostConditionCycle(PGNode parent,
                                                               LanguageElement element) {
            if(element == null)
                return null;

            PGSequenceNode result = new PGSequenceNode(parent);

            // A do loop runs its body before testing the condition, so the body is added first and
            // the condition after it.
            PGSequenceNode aBodyNode = GetPGNodeFromSequenceBlock(result, element);
            result.AddNode(aBodyNode);

            PGNode aDetailNode = null;
            if(element.DetailNodes.Count > 0)
                aDetailNode = GetPGNodeFromElement(result, element.DetailNodes[0] as LanguageElement);

            result.AddNode(aDetailNode);

            return result;
        }

        private PGSequenceNode GetPGNodeFromIf(PGNode parent, If element) {
            if(element == null)
                return null;

            PGSequenceNode result = new PGSequenceNode(parent);

            PGNode aConditionNode = null;
            if(element.DetailNodes.Count > 0)
                aConditionNode = GetPGNodeFromElement(result, element.DetailNodes[0] as LanguageElement);

            result.AddNode(aConditionNode);


            // Then and else are alternatives; without an else an empty term stands for the path
            // that skips the body, and so does an empty then block.
            PGParallelNode aBranchNode = new PGParallelNode(result);

            PGSequenceNode aBody = GetPGNodeFromSequenceBlock(aBranchNode, element);
            aBranchNode.AddNode(aBody);
            if(aBody == null)
                aBranchNode.AddNode(new PGTermNode(aBranchNode));

            PGNode anElseBody = new PGTermNode(aBranchNode);
            if(element.NextSibling != null && element.NextSibling is Else) {
                Else aElseBlock = element.NextSibling as Else;
                // An empty else block yields null and is then replaced by an empty term, as if
                // there were no else.
                anElseBody = GetPGNodeFromSequenceBlock(aBranchNode, aElseBlock);
                if(anElseBody == null)
                    anElseBody = new PGTermNode(aBranchNode);
            }

            if(anElseBody != null)
                aBranchNode.AddNode(anElseBody);

            result.AddNode(aBranchNode);

            return result;
        }

        private PGCompositeNode GetPGNodeFromSwitch(PGNode parent, Switch element) {
            if(element == null)
                return null;

            PGCompositeNode result = new PGSequenceNode(parent);

            PGNode aConditionNode = null;
            if(element.DetailNodes.Count > 0)
                aConditionNode = GetPGNodeFromElement(result, element.DetailNodes[0] as LanguageElement);

            result.AddNode(aConditionNode);

            // Each case with content becomes one alternative; a case whose block is empty returns
            // null and adds nothing.
            PGCompositeNode switchBody = new PGParallelNode(result);

            bool defaultFound = false;
            for(int i = 0; i < element.NodeCount; i++) {
                Case aBranch = element.Nodes[i] as Case;

                if(aBranch == null)
                    continue;

                if(aBranch.IsDefault)
                    defaultFound = true;

                PGSequenceNode aCaseNode = GetPGNodeFromSequenceBlock(switchBody, aBranch);
                if(aCaseNode != null)
                    switchBody.AddNode(aCaseNode);
            }

            // Without a default, no case may match, so an empty term adds the skip path: cases
            // with terms A and B give (A|B|Empty).
            if(!defaultFound) {
                PGTermNode emptyDefaultBranch = new PGTermNode(switchBody);
                switchBody.AddNode(emptyDefaultBranch);
            }

            result.AddNode(switchBody);

            return result;
        }

        private PGCompositeNode GetPGNodeFromConditionalExpression(PGNode parent, ConditionalExpression element) {
            if(element == null)
                return null;

            PGCompositeNode result = new PGSequenceNode(parent);

            PGNode aConditionNode = null;
            if(element.DetailNodes.Count > 0)
                aConditionNode = GetPGNodeFromElement(result, element.DetailNodes[0] as LanguageElement);

            result.AddNode(aConditionNode);

            PGParallelNode aBranchNode = new PGParallelNode(result);

            // DetailNodes is read as the condition, the true branch and the false branch at
            // indexes 0, 1 and 2; the two branches are alternatives after the condition.
            PGNode trueExpressionNode = GetPGNodeFromElement(aBranchNode, element.DetailNodes[1] as LanguageElement);
            aBranchNode.AddNode(trueExpressionNode);

            PGNode falseExpressionNode = GetPGNodeFromElement(aBranchNode, element.DetailNodes[2] as LanguageElement);
            aBranchNode.AddNode(falseExpressionNode);

            result.AddNode(aBranchNode);

            return result;
        }

        private PGCompositeNode GetPGNodeFromFor(PGNode parent, For element) {
            if(element == null)
                return null;


            PGCompositeNode result = new PGSequenceNode(parent);

            // A missing condition yields null and is dropped, leaving the initializers followed by
            // the loop part.
            PGSequenceNode aInitializerNode = GetPGNodeFromSequelceElements(result, element.Initializers);
            PGNode contionNode = GetPGNodeFromElement(result, element.Condition);
            result.AddNode(aInitializerNode);
            result.AddNode(contionNode);

            if(_LoopsMode == PGConstructorCalculationMode.Parallel) {
                PGParallelNode aLoopNode = new PGParallelNode(result);
                PGSequenceNode aLoopBody = new PGSequenceNode(aLoopNode);
                aLoopNode.AddNode(aLoopBody);
                // Incrementors are built before the body, so their terms take lower numbers, yet
                // they are added after the body because they run at the end of each pass.
                PGSequenceNode aIncrementorNode = GetPGNodeFromSequelceElements(aLoopBody, element.Incrementors);
                PGSequenceNode aBodyNode = GetPGNodeFromSequenceBlock(aLoopBody, element);
                aLoopBody.AddNode(aBodyNode);
                aLoopBody.AddNode(aIncrementorNode);

                PGTermNode emptyBranch = new PGTermNode(aLoopNode);
                aLoopNode.AddNode(emptyBranch);

                result.AddNode(aLoopNode);
            }
            else {
                PGSequenceNode aIncrementorNode = GetPGNodeFromSequelceElements(result, element.Incrementors);
                PGSequenceNode aBodyNode = GetPGNodeFromSequenceBlock(result, element);
                result.AddNode(aBodyNode);
                result.AddNode(aIncrementorNode);
            }

            return result;
        }

        private PGSequenceNode GetPGNodeFromFinally(PGNode parent, Try element) {
            Finally finallyElement = GetFinallyForTry(element);

            if(finallyElement == null)
                return null;

            // The finally block is built with the try's outer sequence as parent, so it follows
            // the try and catch alternatives unconditionally.
            PGSequenceNode result = GetPGNodeFromSequenceBlock(parent, finallyElement);

            return result;
        }

        private PGParallelNode GetPGNodeFromCatch(PGNode parent, Try element) {
            if(element == null || element.NextSibling == null || !(element.NextSibling is Catch))
                return null;

            PGParallelNode branches = new PGParallelNode(parent);
            // Walks the run of Catch siblings and makes each catch block one alternative; a catch
            // with an empty block adds nothing.
            Catch current = (element.NextCodeSibling as Catch);

            while(current != null) {
                PGSequenceNode catchBranch = GetPGNodeFromSequenceBlock(branches, current);
                branches.AddNode(catchBranch);
                current = (current.NextCodeSibling as Catch);
            }


            return branches;
        }


        private PGCompositeNode GetPGNodeFromTry(PGNode parent, Try element) {
            if(element == null)
                return null;

            PGCompositeNode result = new PGSequenceNode(parent);

            // The try body and the catch group are alternatives inside one parallel node, and the
            // finally follows them in sequence, giving the shape (T|(C1|C2))+F for try part T,
            // catch parts C1 and C2 and finally part F. Without catches or a finally, the null
            // results are dropped.
            PGParallelNode aNode = new PGParallelNode(result);

            PGSequenceNode aTryNode = GetPGNodeFromSequenceBlock(aNode, element);
            PGParallelNode catchNode = GetPGNodeFromCatch(aNode, element);

            aNode.AddNode(aTryNode);
            aNode.AddNode(catchNode);


            PGSequenceNode aFinallyNode = GetPGNodeFromFinally(result, element);

            result.AddNode(aNode);
            result.AddNode(aFinallyNode);

            return result;
        }

        private PGCompositeNode GetPGNodeFromParallelElement(PGNode parent, LanguageElement element) {
            // Returns null for any other element, but this method is reached only for the three
            // kinds IsParallelNode accepts.
            if(element is If)
                return GetPGNodeFromIf(parent, element as If);

            if(element is Switch)
                return GetPGNodeFromSwitch(parent, element as Switch);

            if(element is ConditionalExpression)
                return GetPGNodeFromConditionalExpression(parent, element as ConditionalExpression);

            return null;
        }

        private PGCompositeNode GetPGNodeFromSequenceElement(PGNode parent, LanguageElement element) {
            // While, ForEach, Using and Lock share the prior-condition builder, so their first
            // detail node is always placed before the body; only Do puts it after.
            if((element is Method) || (element is Block) || (element is UnsafeStatement))
                return GetPGNodeFromSequenceBlock(parent, element);

            if(element is Do)
                return GetPGNodeFromPostConditionCycle(parent, element);

            if(element is While)
                return GetPGNodeFromPriorConditionCycle(parent, element);

            if(element is For)
                return GetPGNodeFromFor(parent, element as For);

            if(element is ForEach)
                return GetPGNodeFromPriorConditionCycle(parent, element);

            if(element is UsingStatement)
                return GetPGNodeFromPriorConditionCycle(parent, element);

            if(element is Lock)
                return GetPGNodeFromPriorConditionCycle(parent, element);

            if(element is Try)
                return GetPGNodeFromTry(parent, element as Try);

            return null;
        }

        private PGCompositeNode GetPGCompositeNodeFromElement(PGNode parent, LanguageElement element) {
            if(element == null)
                return null;

            if(IsParallelNode(element))
                return GetPGNodeFromParallelElement(parent, element);

            return GetPGNodeFromSequenceElement(parent, element);
        }

        private PGTermNode GetPGTermNodeFromElement(PGNode parent, LanguageElement element) {
            return new PGTermNode(parent, element);
        }

        public PGNode GetPGNodeFromElement(PGNode parent, LanguageElement element) {
            PGNode result = null;

            if(element == null)
                return result;


            // The composite check runs first, so an element that is also a statement is broken
            // into parts rather than turned into one term. An element of no handled kind yields
            // null.
            if(IsCompositeNode(element))
                return GetPGCompositeNodeFromElement(parent, element);

            if(IsSimpleNode(element))
                return GetPGTermNodeFromElement(parent, element);

            return result;
        }

        public PGNodeCollection GetPGNodeCollectionFromElementNodes(PGNode parent, ArrayList nodes) {
            PGNodeCollection result = new PGNodeCollection();

            if(nodes == null || nodes.Count == 0)
                return result;

            for(int i = 0; i < nodes.Count; i++) {
                LanguageElement aLangElement = nodes[i] as LanguageElement;

                if(aLangElement == null)
                    continue;

                // Each top-level node gets no parent, so its ToString has no outer parentheses;
                // elements that produce no node are left out, so the result may be shorter than
                // the input list.
                PGNode aNode = GetPGNodeFromElement(null, aLangElement);

                if(aNode != null)
                    result.Add(aNode);
            }


            return result;
        }

        internal PGConstructorCalculationMode LoopsMode {
            get { return _LoopsMode; }
            set { _LoopsMode = value; }
        }
    }
}
