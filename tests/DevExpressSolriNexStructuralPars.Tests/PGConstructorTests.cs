using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
using Xunit;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // The program graph the flow-break and assignment analyses read: each branch of a statement is a path.
    public class PGConstructorTests
    {
        static Method Method(params LanguageElement[] statements)
        {
            Method method = new Method("void", "M");
            foreach (LanguageElement statement in statements)
                method.AddNode(statement);
            return method;
        }

        static T With<T>(T block, LanguageElement statement) where T : LanguageElement
        {
            block.AddNode(statement);
            return block;
        }

        // x = 1; on line 2
        static Assignment AssignX()
        {
            Assignment assignment = new Assignment();
            assignment.LeftSide = new ElementReferenceExpression("x", new SourceRange(2, 5, 2, 6));
            assignment.Expression = new PrimitiveExpression("1", new SourceRange(2, 9, 2, 10));
            return assignment;
        }

        [Fact]
        public void AnEmptyElseIsThePathThatSkipsTheThenBlock()
        {
            If ifReturns = new If();
            ifReturns.Expression = new ElementReferenceExpression("c");
            ifReturns.AddNode(new Return());
            If ifAssigns = new If();
            ifAssigns.Expression = new ElementReferenceExpression("c");
            ifAssigns.AddNode(AssignX());

            // if (c) return; else { }: it returns on one path only.
            Assert.Equal(FlowBreakAnalysisResult.CanNotBeDetermined, FlowBreakAnalysis.Detect(Method(ifReturns, new Else())));
            // if (c) x = 1; else { }
            Assert.Equal(AssignmentAnalysisResult.PossiblyAssigned, AssignmentAnalysis.Detect(Method(ifAssigns, new Else()), "x"));
        }

        // void M(ref int x) { if (c) x = 1; else { } }: where c is false the caller's x comes back, so x can't
        // become the return value; void M(ref int x) { x = 1; } can.
        [Fact]
        public void ARefParameterAssignedOnSomePathsOnlyIsNotReturnable()
        {
            If ifAssigns = new If();
            ifAssigns.Expression = new ElementReferenceExpression("c");
            ifAssigns.AddNode(AssignX());
            Param partly = new Param("int", "x");
            partly.Direction = ArgumentDirection.Ref;
            Method(ifAssigns, new Else()).AddParameter(partly);
            Param always = new Param("int", "x");
            always.Direction = ArgumentDirection.Ref;
            Method(AssignX()).AddParameter(always);

            Assert.False(AssignmentAnalysis.ParamererCanBeReturn(partly));
            Assert.True(AssignmentAnalysis.ParamererCanBeReturn(always));
        }

        [Fact]
        public void AWhileOrForEachLoopMayNotRunItsBody()
        {
            While loop = new While();
            loop.Condition = new ElementReferenceExpression("c");
            ForEach forEach = new ForEach(new Variable("int", "i"), new ElementReferenceExpression("items"), null);

            // while (c) return;  foreach (int i in items) return;: each returns on one path only.
            Assert.Equal(FlowBreakAnalysisResult.CanNotBeDetermined, FlowBreakAnalysis.Detect(Method(With(loop, new Return()))));
            Assert.Equal(FlowBreakAnalysisResult.CanNotBeDetermined, FlowBreakAnalysis.Detect(Method(With(forEach, new Return()))));
        }
    }
}
