/*
 * Decides whether the parentheses around an expression can be dropped without changing its
 * meaning. IsAvailable accepts only a ParenthesizedExpression and judges it by the inner
 * expression. Clean element references, method calls and nested parentheses qualify at once.
 * Binary operators go through a call-argument check and then a check against an enclosing binary
 * operator, and prefix unary operators are refused as the target of a reference expression. Any
 * other inner expression keeps its parentheses.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis {
    public class RedundantParensCheck {
        /// <summary>
        /// True when first binds more loosely than second, so a parenthesized second operand of
        /// first needs no parentheses: additive binds below multiplicative, and comparison and
        /// equality bind below both. a + (b * c) gives Add, Multiply and returns true; a * (b + c)
        /// returns false.
        /// </summary>
        private bool HasLessPriority(BinaryOperatorType first, BinaryOperatorType second) {
            BinaryOperatorType op = first;
            switch (op) {
                case BinaryOperatorType.Add:
                case BinaryOperatorType.Subtract: {
                        if (second == BinaryOperatorType.Multiply ||
                            second == BinaryOperatorType.Divide ||
                            second == BinaryOperatorType.Modulus)
                            return true;
                        return false;
                    }
                case BinaryOperatorType.GreaterThan:
                case BinaryOperatorType.LessThan:
                case BinaryOperatorType.IdenticalIdentity:
                case BinaryOperatorType.ValueEquality:
                case BinaryOperatorType.InequalInequality:
                case BinaryOperatorType.ValueInequality: {
                        if (second == BinaryOperatorType.Add ||
                            second == BinaryOperatorType.Subtract ||
                            second == BinaryOperatorType.Multiply ||
                            second == BinaryOperatorType.Divide ||
                            second == BinaryOperatorType.Modulus)
                            return true;
                        return false;
                    }
                default:
                    return false;
            }
        }
        /// <summary>
        /// The parenthesized node is binaryOp.Parent, and that node's parent decides. Inside a
        /// method call the parentheses can go only when they form a whole argument, as in Foo((a +
        /// b)). Under any other expression this check refuses, and under a non-expression parent
        /// such as a statement it accepts.
        /// </summary>
        private bool CanRemoveParensFromBinaryOperatorInsideCall(BinaryOperatorExpression binaryOp) {
            if (binaryOp == null) return false;
            LanguageElement op = binaryOp.Parent;
            if (op == null) return false;
            LanguageElement parent = op.Parent;
            MethodCall methodCall = parent as MethodCall;
            if (methodCall != null) {
                return methodCall.Arguments != null && methodCall.Arguments.Contains(op);
            }
            MethodCallExpression methodCallExpression = parent as MethodCallExpression;
            if (methodCallExpression != null) {
                return methodCallExpression.Arguments != null && methodCallExpression.Arguments.Contains(op);
            }
            if (parent is Expression)
                return false;
            return true;
        }
        private bool IsSub(BinaryOperatorType op) {
            return op == BinaryOperatorType.Subtract;
        }
        private bool IsAdd(BinaryOperatorType op) {
            return op == BinaryOperatorType.Add;
        }
        private bool IsSubOrAdd(BinaryOperatorType op) {
            return IsSub(op) || IsAdd(op);
        }
        /// <summary>
        /// True only for Add outside and Add or Subtract inside, since a + (b - c) equals a + b -
        /// c; with Subtract outside, a - (b + c) would change meaning.
        /// </summary>
        private bool CheckSubAddOperations(BinaryOperatorType op, BinaryOperatorType parensOp) {
            if (!IsSubOrAdd(op) || !IsSubOrAdd(parensOp))
                return false;
            if (IsSub(op)) return false;
            return IsAdd(op) && IsSubOrAdd(parensOp);
        }
        /// <summary>
        /// Handles parentheses that are an operand of another binary operator; leftOp holds the
        /// enclosing operator, not a left operand. The same operator on both sides passes unless it
        /// is non-associative, and Subtract inside Add passes. Compatible operator pairs pass only
        /// on the left side; anything else needs the enclosing operator to bind more loosely.
        /// </summary>
        private bool CanRemoveParensFromBinaryOperatorInsideBinary(BinaryOperatorExpression binaryOp) {
            if (binaryOp == null) return false;
            LanguageElement op = binaryOp.Parent;
            if (op == null) return false;
            LanguageElement parent = op.Parent;
            BinaryOperatorExpression parentBinaryOp = parent as BinaryOperatorExpression;
            // With no enclosing binary operator, the parentheses can go only when they sit
            // directly under a non-expression.
            if (parentBinaryOp == null) return !(parent is Expression);
            // Parentheses that are not a direct operand of this operator are kept.
            if (parentBinaryOp.LeftSide != op && parentBinaryOp.RightSide != op) return false;
            BinaryOperatorType leftOp = parentBinaryOp.BinaryOperator;
            BinaryOperatorType exprOp = binaryOp.BinaryOperator;
            if (leftOp == exprOp) {
                // With the same operator on both sides, the operator must be associative. a / (b /
                // c), a - (b - c), a % (b % c) and a << (b << c) change meaning without the
                // parentheses.
                if (exprOp == BinaryOperatorType.Divide) return false;
                if (exprOp == BinaryOperatorType.Subtract) return false;
                if (exprOp == BinaryOperatorType.Modulus) return false;
                if (exprOp == BinaryOperatorType.LeftShift || exprOp == BinaryOperatorType.RightShift) return false;
                return true;
            }
            if (CheckSubAddOperations(leftOp, exprOp)) return true;
            if (SourceModelUtils.IsCompatibleBinaryOperator(leftOp, exprOp)) {
                return parentBinaryOp.LeftSide == op;
            }
            return HasLessPriority(leftOp, exprOp);
        }
        private bool CanRemoveParensFromBinaryOperator(BinaryOperatorExpression binaryOp) {
            if (binaryOp == null) return false;
            // A refusal from the call check still lets the binary check decide.
            if (CanRemoveParensFromBinaryOperatorInsideCall(binaryOp)) return true;
            return CanRemoveParensFromBinaryOperatorInsideBinary(binaryOp);
        }
        private bool CanRemoveParensFromUnaryOperator(UnaryOperatorExpression unaryOp) {
            if (unaryOp == null) return false;
            // Postfix operators skip this check and are always accepted.
            if (!unaryOp.IsPostOperator) {
                LanguageElement op = unaryOp.Parent;
                LanguageElement parent = op.Parent;
                IReferenceExpression refExpr = parent as IReferenceExpression;
                // A prefix operator used as the target of a member access, as in (-x).Foo or
                // (~x).Foo, would become -x.Foo and apply to the member instead. The exception is
                // when the parenthesized node is a detail node of the reference.
                if (refExpr != null && !op.IsDetailNode) {
                    return false;
                }
            }
            return true;
        }
        public bool IsAvailable(LanguageElement element) {
            if (element == null) return false;
            Expression expression = element as Expression;
            if (expression == null) return false;
            ParenthesizedExpression exprInParens = expression as ParenthesizedExpression;
            if (exprInParens == null) return false;
            Expression innerExpr = exprInParens.Expression;

            // A reference qualifies only when QualifiedExpressionHelper reports it as clean.
            if (innerExpr is ElementReferenceExpression && QualifiedExpressionHelper.HasCleanReferences(innerExpr))
                return true;

            if (innerExpr is MethodCallExpression) {
                return true;
            }
            BinaryOperatorExpression binaryOp = innerExpr as BinaryOperatorExpression;
            if (binaryOp != null) {
                return CanRemoveParensFromBinaryOperator(binaryOp);
            }
            UnaryOperatorExpression unaryOp = innerExpr as UnaryOperatorExpression;
            if (unaryOp != null) {
                return CanRemoveParensFromUnaryOperator(unaryOp);
            }
            return innerExpr is ParenthesizedExpression;
        }
    }
}
