/*
 * Finds the user-defined operator that applies to a unary or binary expression and returns the
 * resolved type of that operator. The public entry points map the syntax operator to an
 * overloadable operator kind and wrap the operand types and expressions into arrays. GetOperators
 * then gathers candidates from each operand type in turn, left before right. Each type first
 * offers its own class operators and, if it has none, the operators of the types it converts to
 * implicitly. The candidates are deduplicated and filtered against the actual arguments by the
 * shared SourceTreeResolver, and the first survivor is taken.
 */
using System;
using System.Collections;
namespace DevExpress.SolriNex.StructuralParser {
  internal class OperatorResolver {
    private SourceTreeResolver _Resolver;
    /// <summary>
    /// The resolver is required because it is used for member lookup, implicit-type discovery,
    /// argument filtering and the final type resolution.
    /// </summary>
    public OperatorResolver(SourceTreeResolver resolver) {
      if (resolver == null)
        throw new ArgumentNullException("resolver");
      _Resolver = resolver;
    }
    /// <summary>
    /// checkedOperators is shared across every operand type of one lookup. An operator declared on
    /// a type that appears as both left and right operand is therefore added only once, and the
    /// first-seen order is kept.
    /// </summary>
    private void AddOperators(IElementCollection result, IElementCollection operators, Hashtable checkedOperators) {
      if (result == null || operators == null)
        return;
      foreach (IElement op in operators) {
        if (checkedOperators.ContainsKey(op))
          continue;
        result.Add(op);
        checkedOperators.Add(op, op);
      }
    }
    private IElementCollection GetOperators(IElement start, IElement[] types, OperatorType op,
      IExpressionCollection arguments) {
      // An empty types array yields null rather than an empty collection. A non-empty array always
      // yields a collection, even if it ends up with nothing in it.
      if (types == null || types.Length == 0)
        return null;
      IElementCollection result = new IElementCollection();
      Hashtable checkedOperators = new Hashtable();
      IElementCollection operators;
      // Null entries in types are skipped because the per-type overload returns null for them.
      foreach (IElement type in types) {
        operators = GetOperators(start, type, op, arguments);
        if (operators == null)
          continue;
        AddOperators(result, operators, checkedOperators);
      }
      return result;
    }
    private IElementCollection GetOperators(IElement start, IElement type, OperatorType op,
      IExpressionCollection arguments) {
      if (type == null || arguments == null)
        return null;
      // Operators declared on the type itself take precedence. Implicit conversion targets are
      // consulted only when the type has no applicable operator at all.
      IElementCollection operators = GetOperatorsFromType(start, type, op, arguments);
      if (operators != null && operators.Count > 0)
        return operators;
      return GetOperatorsFromImplicitTypes(start, type, op, arguments);
    }
    private IElementCollection GetOperatorsFromImplicitTypes(IElement start, IElement type,
      OperatorType op, IExpressionCollection arguments) {
      if (type == null || arguments == null)
        return null;
      IElementCollection implicitTypes = LiteModelUtils.GetImplicitTypes(_Resolver, type);
      if (implicitTypes == null || implicitTypes.Count == 0)
        return null;
      // Only the first implicit type with applicable operators contributes. Later implicit types
      // are not merged in.
      foreach (IElement implicitType in implicitTypes) {
        IElementCollection operators = GetOperatorsFromType(start, implicitType, op, arguments);
        if (operators != null && operators.Count != 0)
          return operators;
      }
      return null;
    }
    private IElementCollection GetOperatorsFromType(IElement start, IElement type, OperatorType op,
      IExpressionCollection arguments) {
      if (type == null || arguments == null)
        return null;
      // def T op(T left, T right)
      // def bool true(T instance)
      // def bool false(T instance)
      // def T? op(T? left, T? right)
      // def T op(T left)
      // def T op(T left, r right)
      // def bool true(T instance)
      // def bool false(T instance)
      // def T? op(T? left)
      // def T? op(T? left, r? right)
      string name = ParserServices.GetOverloadableOperatorName(start, op, arguments.Count);
      ITypeElement itype = type as ITypeElement;
      if (itype == null)
        return null;
      IMemberElementCollection members = itype.FindMembers(_Resolver, name);
      if (members == null)
        return null;
      // Only class operator methods among the members found by name survive this filter.
      Predicate<IElement> predicate = delegate(IElement element) {
        if (element == null)
          return false;
        IMethodElement m = element as IMethodElement;
        return m.IsClassOperator;
      };
      PredicateElementFilter filter = new PredicateElementFilter(predicate);
      IElementCollection operators = ElementCollector.Filter(members, filter);
      // FilterMembers drops overloads whose parameters do not accept the given arguments, so for a
      // + b only operators taking both operands remain.
      return _Resolver.FilterMembers(start, operators, arguments);
    }
    private IElement ResolveOperator(IElement start, IElement type, OperatorType op, IExpression arg) {
      IElement[] types = new IElement[] { type };
      IExpression[] args = new IExpression[] { arg };
      return ResolveOperator(start, types, op, args);
    }
    private IElement ResolveOperator(IElement start, IElement leftType, IElement rightType,
      OperatorType op, IExpression left, IExpression right) {
      IElement[] types = new IElement[] { leftType, rightType };
      IExpression[] args = new IExpression[] { left, right };
      return ResolveOperator(start, types, op, args);
    }
    private void AddArguments(LiteExpressionCollection arguments, IExpression[] args) {
      if (arguments == null || args == null)
        return;
      foreach (IExpression e in args) {
        if (e != null)
          arguments.Add(e);
      }
    }
    private IElement ResolveOperator(IElement start, IElement[] types, OperatorType op, IExpression[] args) {
      if (types == null)
        return null;
      LiteExpressionCollection arguments = new LiteExpressionCollection();
      // Null operand expressions are dropped, so the argument count that picks the operator name
      // covers only the operands actually present.
      if (args != null)
        AddArguments(arguments, args);
      IElementCollection operators = GetOperators(start, types, op, arguments);
      if (operators == null || operators.Count == 0)
        return null;
      // Operators could have at most one overload
      IElement member = operators[0];
      // The result is the type of the operator member (its return type), not the operator
      // declaration itself. For example, a matching operator declared as returning bool yields
      // bool.
      return _Resolver.ResolveElementType(member);
    }
    public IElement ResolveUnaryOperator(IUnaryOperatorExpression unary, IElement type) {
      if (unary == null)
        return null;
      OperatorType op = UnaryOperatorExpression.GetOverloadableOperatorType(unary.UnaryOperator);
      // Operators that cannot be overloaded map to Unknown and are never resolved here.
      if (op == OperatorType.Unknown)
        return null;
      return ResolveOperator(unary, type, op, unary.Expression);
    }
    public IElement ResolveBinaryOperator(IBinaryOperatorExpression binary,
      IElement leftType, IElement rightType) {
      if (binary == null)
        return null;
      OperatorType op = BinaryOperatorExpression.GetOverloadableOperatorType(binary.BinaryOperator);
      if (op == OperatorType.Unknown)
        return null;
      // The binary expression itself is the start element, so lookups and argument filtering
      // happen in its scope.
      return ResolveOperator(binary, leftType, rightType, op, binary.LeftSide, binary.RightSide);
    }
  }
}
