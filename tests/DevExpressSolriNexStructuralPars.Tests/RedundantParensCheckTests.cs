using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
using Xunit;

namespace DevExpressSolriNexStructuralPars.Tests
{
    // Whether the parentheses around an operand (of a binary operator, of a member access) can go without
    // changing the value.
    public class RedundantParensCheckTests
    {
        static bool CanRemove(BinaryOperatorType outer, BinaryOperatorType inner)
        {
            ParenthesizedExpression parens = new ParenthesizedExpression(
                new BinaryOperatorExpression(new ElementReferenceExpression("b"), inner, new ElementReferenceExpression("c")));
            new BinaryOperatorExpression(new ElementReferenceExpression("a"), outer, parens);
            return new RedundantParensCheck().IsAvailable(parens);
        }

        [Fact]
        public void ParenthesesThatGroupARemainderOrShiftOnTheRightStay()
        {
            // a % (b % c): 7 % (5 % 3) is 1, 7 % 5 % 3 is 2; a << (b << c) likewise.
            Assert.False(CanRemove(BinaryOperatorType.Modulus, BinaryOperatorType.Modulus));
            Assert.False(CanRemove(BinaryOperatorType.LeftShift, BinaryOperatorType.LeftShift));
            // a + (b * c) and a * (b * c) mean the same without them.
            Assert.True(CanRemove(BinaryOperatorType.Add, BinaryOperatorType.Multiply));
            Assert.True(CanRemove(BinaryOperatorType.Multiply, BinaryOperatorType.Multiply));
        }

        [Fact]
        public void ParenthesesAroundAComplementThatAMemberIsReadFromStay()
        {
            // (~x).Length: ~x.Length would take the complement of x.Length.
            ParenthesizedExpression parens = new ParenthesizedExpression(
                new UnaryOperatorExpression(new ElementReferenceExpression("x"), UnaryOperatorType.BitwiseNot));
            new QualifiedElementReference(parens, "Length", SourceRange.Empty);
            Assert.False(new RedundantParensCheck().IsAvailable(parens));
        }
    }
}
