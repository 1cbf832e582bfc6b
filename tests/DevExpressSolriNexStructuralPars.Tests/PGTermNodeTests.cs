/*
 * Builds a one-statement tree that assigns 1 to x with a chosen operator, and checks how
 * AssignmentAnalysis.Detect classifies the use of x. Compound operators count as reading x before
 * writing it, while plain assignment counts as writing only.
 */
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
using Xunit;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // How one statement uses a variable, as the assignment analysis reads it.
    public class PGTermNodeTests
    {
        // x op 1; on line 2
        static AssignmentAnalysisResult Detect(AssignmentOperatorType op)
        {
            Assignment assignment = new Assignment();
            assignment.LeftSide = new ElementReferenceExpression("x", new SourceRange(2, 5, 2, 6));
            assignment.Expression = new PrimitiveExpression("1", new SourceRange(2, 11, 2, 12));
            assignment.AssignmentOperator = op;
            // Detect is asked about "x", the same name as the left side, so the result concerns
            // the variable being assigned.
            return AssignmentAnalysis.Detect(assignment, "x");
        }

        [Fact]
        public void ACompoundAssignmentReadsItsTargetFirst()
        {
            Assert.Equal(AssignmentAnalysisResult.ReferencedBeforeAssigned, Detect(AssignmentOperatorType.ShiftRightAssign));
            Assert.Equal(AssignmentAnalysisResult.ReferencedBeforeAssigned, Detect(AssignmentOperatorType.XOrAssign));
            // Plain Assign is the contrast case: the right side is only the literal 1, so x is
            // never read and only the write remains.
            Assert.Equal(AssignmentAnalysisResult.AssignedOnly, Detect(AssignmentOperatorType.Assign));
        }
    }
}
