/*
 * Checks the join rules of FlowBreakAnalysisRules and AssignmentAnalysisRules directly on pairs of
 * results, without building a tree.
 */
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
using Xunit;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // The join rules the flow-break and assignment analyses combine their pieces with.
    public class AnalysisRulesTests
    {
        [Fact]
        public void ThrowInTheFirstStepDecidesTheSequencesFlowBreak()
        {
            // The first step's Throw decides the result even though the second step returns.
            Assert.Equal(FlowBreakElementType.Throw, FlowBreakAnalysisRules.GetSequenceFlowBreakElement(FlowBreakElementType.Throw, FlowBreakElementType.Return));
            // With None first, the second step's Return becomes the break of the whole sequence.
            Assert.Equal(FlowBreakElementType.Return, FlowBreakAnalysisRules.GetSequenceFlowBreakElement(FlowBreakElementType.None, FlowBreakElementType.Return));
        }

        [Fact]
        public void AssignmentSequenceDependsOnWhetherTheFirstPartReturns()
        {
            // Nothing returned: the reference after the assignment counts.
            Assert.Equal(AssignmentAnalysisRules.Sequence(AssignmentAnalysisResult.AssignedOnly, AssignmentAnalysisResult.ReferencedOnly),
                AssignmentAnalysisRules.Sequence(AssignmentAnalysisResult.AssignedOnly, AssignmentAnalysisResult.ReferencedOnly, ReturnState.None));
            // The assertion above ties the two-argument Sequence to ReturnState.None; this one
            // pins that result: assigned, then referenced, combine into AssignedBeforeReferenced.
            Assert.Equal(AssignmentAnalysisResult.AssignedBeforeReferenced,
                AssignmentAnalysisRules.Sequence(AssignmentAnalysisResult.AssignedOnly, AssignmentAnalysisResult.ReferencedOnly, ReturnState.None));
            // Returned on every path: the second part is unreachable.
            Assert.Equal(AssignmentAnalysisResult.AssignedOnly,
                AssignmentAnalysisRules.Sequence(AssignmentAnalysisResult.AssignedOnly, AssignmentAnalysisResult.ReferencedOnly, ReturnState.Returned));
        }
    }
}
