namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A call: the method reference is its first node, the arguments follow it as nodes.
	/// </summary>
	public class MethodCallExpression : Expression, IHasArguments, IMethodCallExpression {
		private MethodReferenceExpression _Reference;
		private Expression _Source;
		private ExpressionCollection _Arguments = new ExpressionCollection();
		public MethodCallExpression(MethodReferenceExpression reference) {
			_Reference = reference;
			if(reference != null) {
				Name = reference.Name;
				NameRange = reference.NameRange;
			}
		}
		/// <summary>
		/// A call of what source stands for: a method reference, or another expression (a
		/// delegate, an indexer's result).
		/// </summary>
		public MethodCallExpression(Expression source)
			: this(source as MethodReferenceExpression) {
			if(source is MethodReferenceExpression || source == null)
				return;
			_Source = source;
			Name = source.Name;
			NameRange = source.NameRange;
		}
		/// <summary>
		/// What is called: the method reference, or the expression called when it is none.
		/// </summary>
		public Expression Source {
			get { return (Expression)_Reference ?? _Source; }
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.MethodCallExpression; }
		}
		public MethodReferenceExpression Reference {
			get { return _Reference; }
		}
		protected override Expression PreviousInChain {
			get { return Source; }
		}
		/// <summary>
		/// What is called (the method reference), as a call statement's Qualifier.
		/// </summary>
		public Expression Qualifier {
			get { return Source; }
		}
		public ExpressionCollection Arguments {
			get { return _Arguments; }
		}
		public int ArgumentsCount {
			get { return _Arguments.Count; }
		}
		IExpressionCollection IMethodCallExpression.Arguments {
			get { return _Arguments; }
		}
		IExpression IMethodCallExpression.Source {
			get { return Source; }
		}
		IExpression IWithSource.Source {
			get { return Source; }
		}
		public void AddArgument(Expression argument) {
			if(argument == null)
				return;
			_Arguments.Add(argument);
			AddNode(argument);
		}
		public void AddArguments(ExpressionCollection arguments) {
			if(arguments == null)
				return;
			foreach(Expression argument in arguments)
				AddArgument(argument);
		}
		protected override void CopyLists() {
			_Arguments = CopyList(_Arguments);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Reference = Replaced(_Reference, oldNode, newNode);
			_Source = Replaced(_Source, oldNode, newNode);
			ReplaceInList(_Arguments, oldNode, newNode);
		}
	}
	public class ParenthesizedExpression : Expression {
		private Expression _Expression;
		public ParenthesizedExpression(Expression expression) {
			Expression = expression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ParenthesizedExpression; }
		}
		public Expression Expression {
			get { return _Expression; }
			set { SetDetail(ref _Expression, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Expression = Replaced(_Expression, oldNode, newNode);
		}
	}
	/// <summary>
	/// A literal: its text is its name.
	/// </summary>
	public class PrimitiveExpression : Expression, IHasQualifier {
		private PrimitiveType _PrimitiveType;
		/// <summary>
		/// A value written out has no qualifier.
		/// </summary>
		Expression IHasQualifier.Qualifier { get { return null; } }
		public PrimitiveExpression(string value) {
			Name = value;
		}
		/// <summary>
		/// A literal written as value at range (its text is its name).
		/// </summary>
		public PrimitiveExpression(string value, SourceRange range)
			: this(value) {
			SetRange(range);
		}
		/// <summary>
		/// The value the literal stands for (a number, a string, a char, true, ...); null for
		/// null (Nothing).
		/// </summary>
		public object PrimitiveValue { get; set; }
		/// <summary>
		/// The value the literal stands for, as tests on it read it (PrimitiveValue).
		/// </summary>
		public object TestValue {
			get { return PrimitiveValue; }
		}
		/// <summary>
		/// The literal is null (Nothing).
		/// </summary>
		public bool IsNullLiteral {
			get { return PrimitiveType == PrimitiveType.Null; }
		}
		/// <summary>
		/// A string written verbatim (@"...").
		/// </summary>
		public bool IsVerbatimStringLiteral { get; set; }
		public override LanguageElementType ElementType {
			get { return LanguageElementType.PrimitiveExpression; }
		}
		/// <summary>
		/// The literal's type; null (Nothing) has none, System.Void.
		/// </summary>
		public override string ExpressionTypeName {
			get {
				if(PrimitiveType == PrimitiveType.Null)
					return typeof(void).FullName;
				return PrimitiveTypeUtils.GetFullTypeName(PrimitiveType) ?? string.Empty;
			}
		}
		public bool IsStringLiteral {
			get { return PrimitiveType == PrimitiveType.String; }
		}
		public PrimitiveType PrimitiveType {
			get { return _PrimitiveType; }
			set { _PrimitiveType = value; }
		}
	}
	public enum RelationalOperator {
		Equality,
		Equal = Equality,
		Inequality,
		LessThan,
		LessOrEqual,
		GreaterThan,
		GreaterOrEqual
	}
	/// <summary>
	/// An expression of two operands, kept as detail nodes.
	/// </summary>
	public class BinaryOperatorExpression : Expression {
		private Expression _LeftSide;
		private Expression _RightSide;
		public BinaryOperatorExpression(Expression leftSide, Expression rightSide) {
			LeftSide = leftSide;
			RightSide = rightSide;
		}
		public BinaryOperatorExpression(Expression leftSide, BinaryOperatorType binaryOperator, Expression rightSide)
			: this(leftSide, rightSide) {
			BinaryOperator = binaryOperator;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.BinaryOperatorExpression; }
		}
		/// <summary>
		/// The operator (a + b: Add); the kinds of operation that keep an operator of their own
		/// (comparisons, logical operations) give the binary operator of the same meaning.
		/// </summary>
		public virtual BinaryOperatorType BinaryOperator { get; set; }
		/// <summary>
		/// The operator a type overloads for the binary operator; Unknown when it cannot.
		/// </summary>
		public static OperatorType GetOverloadableOperatorType(BinaryOperatorType binaryOperator) {
			switch(binaryOperator) {
				case BinaryOperatorType.Add:
				case BinaryOperatorType.Plus:
					return OperatorType.Addition;
				case BinaryOperatorType.Subtract:
					return OperatorType.Subtraction;
				case BinaryOperatorType.Multiply:
					return OperatorType.Multiply;
				case BinaryOperatorType.Divide:
					return OperatorType.Division;
				case BinaryOperatorType.Modulus:
					return OperatorType.Modulus;
				case BinaryOperatorType.BitwiseAnd:
					return OperatorType.BitwiseAnd;
				case BinaryOperatorType.BitwiseOr:
					return OperatorType.BitwiseOr;
				case BinaryOperatorType.ExclusiveOr:
					return OperatorType.ExclusiveOr;
				case BinaryOperatorType.LeftShift:
					return OperatorType.LeftShift;
				case BinaryOperatorType.RightShift:
					return OperatorType.RightShift;
				case BinaryOperatorType.ValueEquality:
					return OperatorType.Equality;
				case BinaryOperatorType.ValueInequality:
					return OperatorType.Inequality;
				case BinaryOperatorType.LessThan:
					return OperatorType.LessThan;
				case BinaryOperatorType.GreaterThan:
					return OperatorType.GreaterThan;
				case BinaryOperatorType.LessThanOrEqual:
					return OperatorType.LessThanOrEqual;
				case BinaryOperatorType.GreaterThanOrEqual:
					return OperatorType.GreaterThanOrEqual;
				case BinaryOperatorType.Concat:
				case BinaryOperatorType.Concatenate:
					return OperatorType.Concatenate;
				default:
					return OperatorType.Unknown;
			}
		}
		public Expression LeftSide {
			get { return _LeftSide; }
			set { SetDetail(ref _LeftSide, value); }
		}
		public Expression RightSide {
			get { return _RightSide; }
			set { SetDetail(ref _RightSide, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_LeftSide = Replaced(_LeftSide, oldNode, newNode);
			_RightSide = Replaced(_RightSide, oldNode, newNode);
		}
	}
	/// <summary>
	/// A comparison of two operands.
	/// </summary>
	public class RelationalOperation : BinaryOperatorExpression {
		private RelationalOperator _Operator;
		public RelationalOperation(Expression leftSide, RelationalOperator relationalOperator, Expression rightSide)
			: base(leftSide, rightSide) {
			_Operator = relationalOperator;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.RelationalOperation; }
		}
		public RelationalOperator RelationalOperator {
			get { return _Operator; }
		}
		public override BinaryOperatorType BinaryOperator {
			get { return GetBinaryOperatorType(_Operator); }
		}
		/// <summary>
		/// The binary operator of the same comparison (a lite relational operation keeps that).
		/// </summary>
		public static BinaryOperatorType GetBinaryOperatorType(RelationalOperator relationalOperator) {
			switch(relationalOperator) {
				case RelationalOperator.Equality: return BinaryOperatorType.ValueEquality;
				case RelationalOperator.Inequality: return BinaryOperatorType.ValueInequality;
				case RelationalOperator.LessThan: return BinaryOperatorType.LessThan;
				case RelationalOperator.LessOrEqual: return BinaryOperatorType.LessThanOrEqual;
				case RelationalOperator.GreaterThan: return BinaryOperatorType.GreaterThan;
				default: return BinaryOperatorType.GreaterThanOrEqual;
			}
		}
		/// <summary>
		/// The comparison a binary operator makes; Equality for an operator that compares nothing.
		/// </summary>
		public static RelationalOperator GetRelationalOperatorType(BinaryOperatorType binaryOperator) {
			switch(binaryOperator) {
				case BinaryOperatorType.ValueInequality: return RelationalOperator.Inequality;
				case BinaryOperatorType.LessThan: return RelationalOperator.LessThan;
				case BinaryOperatorType.LessThanOrEqual: return RelationalOperator.LessOrEqual;
				case BinaryOperatorType.GreaterThan: return RelationalOperator.GreaterThan;
				case BinaryOperatorType.GreaterThanOrEqual: return RelationalOperator.GreaterOrEqual;
				default: return RelationalOperator.Equality;
			}
		}
	}
	/// <summary>
	/// The key comparison of a join (outer equals inner).
	/// </summary>
	public class EqualsExpression : BinaryOperatorExpression {
		public EqualsExpression(Expression leftSide, Expression rightSide)
			: base(leftSide, rightSide) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.EqualsExpression; }
		}
	}
	/// <summary>
	/// new Type(...) { initializers }; without a type it creates an anonymous object.
	/// </summary>
	public class ObjectCreationExpression : Expression, IHasArguments {
		private TypeReferenceExpression _ObjectType;
		private ObjectInitializerExpression _ObjectInitializer;
		private ExpressionCollection _Arguments = new ExpressionCollection();
		public ObjectCreationExpression(TypeReferenceExpression objectType) {
			ObjectType = objectType;
		}
		/// <summary>
		/// The arguments passed to the constructor; detail nodes.
		/// </summary>
		public ExpressionCollection Arguments {
			get { return _Arguments; }
		}
		public void AddArguments(ExpressionCollection arguments) {
			AddDetailNodes(_Arguments, arguments);
		}
		public void AddArgument(Expression argument) {
			AddDetailNodeTo(_Arguments, argument);
		}
		protected override void CopyLists() {
			_Arguments = CopyList(_Arguments);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ObjectCreationExpression; }
		}
		public TypeReferenceExpression ObjectType {
			get { return _ObjectType; }
			set { SetDetail(ref _ObjectType, value); }
		}
		/// <summary>
		/// Set without making it a node; the caller adds it (AddDetailNode).
		/// </summary>
		public ObjectInitializerExpression ObjectInitializer {
			get { return _ObjectInitializer; }
			set { _ObjectInitializer = value; }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_ObjectType = Replaced(_ObjectType, oldNode, newNode);
			_ObjectInitializer = Replaced(_ObjectInitializer, oldNode, newNode);
			ReplaceInList(_Arguments, oldNode, newNode);
		}
	}
	/// <summary>
	/// The { a, b = c } part of an object creation.
	/// </summary>
	public class ObjectInitializerExpression : Expression {
		private ExpressionCollection _Initializers = new ExpressionCollection();
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ObjectInitializerExpression; }
		}
		public ExpressionCollection Initializers {
			get { return _Initializers; }
		}
		public void AddInitializer(Expression initializer) {
			_Initializers.Add(initializer);
			AddDetailNode(initializer);
		}
		public void AddInitializers(ExpressionCollection initializers) {
			AddDetailNodes(_Initializers, initializers);
		}
		protected override void CopyLists() {
			_Initializers = CopyList(_Initializers);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_Initializers, oldNode, newNode);
		}
	}
	/// <summary>
	/// Name = Value in an object initializer.
	/// </summary>
	public class MemberInitializerExpression : Expression {
		private Expression _Value;
		public MemberInitializerExpression() {
		}
		/// <summary>
		/// Name = value in an object initializer.
		/// </summary>
		public MemberInitializerExpression(string name, Expression value) {
			Name = name;
			Value = value;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.MemberInitializerExpression; }
		}
		public Expression Value {
			get { return _Value; }
			set { SetDetail(ref _Value, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Value = Replaced(_Value, oldNode, newNode);
		}
	}
	/// <summary>
	/// A lambda or anonymous method with its parameters.
	/// </summary>
	public partial interface ILambdaExpression : IElement {
		IParameterElementCollection Parameters { get; }
	}
	/// <summary>
	/// A lambda: the parameters are detail nodes, the body its nodes.
	/// </summary>
	/// <summary>
	/// delegate (parameters) { nodes }: the parameters are detail nodes, the body its nodes.
	/// </summary>
	public partial class AnonymousMethodExpression : Expression {
		private LanguageElementCollection _Parameters = new LanguageElementCollection();
		/// <summary>
		/// The parameters as parameter elements.
		/// </summary>
		protected ParameterCollection GetParameterElements() {
			ParameterCollection result = new ParameterCollection();
			foreach(LanguageElement parameter in _Parameters)
				if(parameter is Param)
					result.Add(parameter);
			return result;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.AnonymousMethodExpression; }
		}
		public LanguageElementCollection Parameters {
			get { return _Parameters; }
		}
		public void AddParameters(LanguageElementCollection parameters) {
			AddDetailNodes(_Parameters, parameters);
		}
		protected override void CopyLists() {
			_Parameters = CopyList(_Parameters);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_Parameters, oldNode, newNode);
		}
	}
	public partial class LambdaExpression : AnonymousMethodExpression, ILambdaExpression {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.LambdaExpression; }
		}
		IParameterElementCollection ILambdaExpression.Parameters {
			get { return GetParameterElements(); }
		}
		public int ParameterCount {
			get { return Parameters.Count; }
		}
		public void AddParameter(Param parameter) {
			LanguageElementCollection parameters = new LanguageElementCollection();
			parameters.Add(parameter);
			AddParameters(parameters);
		}
	}
	/// <summary>
	/// A lambda with an expression body (x => x.Price), or a typed lambda function (Basic's
	/// Function(x) x.Price As Decimal): the type is a detail node.
	/// </summary>
	public class LambdaFunctionExpression : LambdaExpression {
		private TypeReferenceExpression _Type;
		public override LanguageElementType ElementType {
			get { return LanguageElementType.LambdaFunctionExpression; }
		}
		public TypeReferenceExpression Type {
			get { return _Type; }
		}
		public void SetType(TypeReferenceExpression type) {
			SetDetail(ref _Type, type);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_Type = Replaced(_Type, oldNode, newNode);
		}
	}
	/// <summary>
	/// Condition ? TrueExpression : FalseExpression: the three are the detail nodes, in that order.
	/// </summary>
	public class ConditionalExpression : Expression {
		private Expression _Condition;
		private Expression _TrueExpression;
		private Expression _FalseExpression;
		public ConditionalExpression(Expression condition, Expression trueExpression, Expression falseExpression) {
			_Condition = condition;
			_TrueExpression = trueExpression;
			_FalseExpression = falseExpression;
			AddDetailNode(condition);
			AddDetailNode(trueExpression);
			AddDetailNode(falseExpression);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ConditionalExpression; }
		}
		public Expression Condition { get { return _Condition; } }
		public Expression TrueExpression { get { return _TrueExpression; } }
		public Expression FalseExpression { get { return _FalseExpression; } }
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Condition = Replaced(_Condition, oldNode, newNode);
			_TrueExpression = Replaced(_TrueExpression, oldNode, newNode);
			_FalseExpression = Replaced(_FalseExpression, oldNode, newNode);
		}
	}
	/// <summary>
	/// LeftSide op= RightSide inside an expression.
	/// </summary>
	public class AssignmentExpression : BinaryOperatorExpression {
		public AssignmentExpression(Expression leftSide, Expression rightSide)
			: base(leftSide, rightSide) {
		}
		/// <summary>
		/// LeftSide op RightSide with the operator as written (=, +=, ...); empty when the
		/// operator is set as AssignmentOperator.
		/// </summary>
		public AssignmentExpression(Expression leftSide, string operatorText, Expression rightSide)
			: base(leftSide, rightSide) {
			OperatorText = operatorText;
		}
		public string OperatorText { get; set; }
		public AssignmentOperatorType AssignmentOperator { get; set; }
		public override LanguageElementType ElementType {
			get { return LanguageElementType.AssignmentExpression; }
		}
	}
	/// <summary>
	/// An argument passed ref or out (ref x).
	/// </summary>
	public class ArgumentDirectionExpression : Expression {
		private Expression _Expression;
		private ArgumentDirection _Direction;
		public ArgumentDirectionExpression(ArgumentDirection direction, Expression expression) {
			_Direction = direction;
			Expression = expression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ArgumentDirectionExpression; }
		}
		public ArgumentDirection Direction {
			get { return _Direction; }
		}
		public Expression Expression {
			get { return _Expression; }
			set { SetDetail(ref _Expression, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Expression = Replaced(_Expression, oldNode, newNode);
		}
	}
	/// <summary>
	/// An operator applied to one operand (-x, !x, x++).
	/// </summary>
	public class UnaryOperatorExpression : Expression {
		private Expression _Expression;
		private UnaryOperatorType _UnaryOperator;
		public UnaryOperatorExpression(Expression expression, UnaryOperatorType unaryOperator) {
			Expression = expression;
			_UnaryOperator = unaryOperator;
		}
		public UnaryOperatorExpression(UnaryOperatorType unaryOperator, Expression expression, bool isPostOperator)
			: this(expression, unaryOperator) {
			IsPostOperator = isPostOperator;
		}
		/// <summary>
		/// The operator follows its operand (x++).
		/// </summary>
		public bool IsPostOperator { get; set; }
		/// <summary>
		/// The operator as the language writes it (!, Not, ~, ...).
		/// </summary>
		public string OperatorText { get; set; }
		/// <summary>
		/// The operator a type overloads for the unary operator; Unknown when it cannot.
		/// </summary>
		public static OperatorType GetOverloadableOperatorType(UnaryOperatorType unaryOperator) {
			switch(unaryOperator) {
				case UnaryOperatorType.Plus:
				case UnaryOperatorType.Addition:
					return OperatorType.UnaryPlus;
				case UnaryOperatorType.Negate:
				case UnaryOperatorType.Negation:
				case UnaryOperatorType.Subtraction:
					return OperatorType.UnaryNegation;
				case UnaryOperatorType.Not:
					return OperatorType.LogicalNot;
				case UnaryOperatorType.BitwiseNot:
					return OperatorType.OnesComplement;
				case UnaryOperatorType.Increment:
					return OperatorType.Increment;
				case UnaryOperatorType.Decrement:
					return OperatorType.Decrement;
				default:
					return OperatorType.Unknown;
			}
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.UnaryOperatorExpression; }
		}
		public UnaryOperatorType UnaryOperator {
			get { return _UnaryOperator; }
		}
		public Expression Expression {
			get { return _Expression; }
			set { SetDetail(ref _Expression, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Expression = Replaced(_Expression, oldNode, newNode);
		}
	}
	/// <summary>
	/// x++ or ++x.
	/// </summary>
	public class UnaryIncrement : UnaryOperatorExpression {
		public UnaryIncrement(Expression expression)
			: base(expression, UnaryOperatorType.Increment) {
		}
		public UnaryIncrement(Expression expression, bool isPostOperator)
			: base(UnaryOperatorType.Increment, expression, isPostOperator) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.UnaryIncrement; }
		}
	}
	/// <summary>
	/// x-- or --x.
	/// </summary>
	public class UnaryDecrement : UnaryOperatorExpression {
		public UnaryDecrement(Expression expression)
			: base(expression, UnaryOperatorType.Decrement) {
		}
		public UnaryDecrement(Expression expression, bool isPostOperator)
			: base(UnaryOperatorType.Decrement, expression, isPostOperator) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.UnaryDecrement; }
		}
	}
	/// <summary>
	/// Name = Value among the arguments of an attribute.
	/// </summary>
	public class AttributeVariableInitializer : Expression {
		private Expression _LeftSide;
		private Expression _RightSide;
		public AttributeVariableInitializer() {
		}
		/// <summary>
		/// Name = value (Name := value in Basic) among an attribute's arguments.
		/// </summary>
		public AttributeVariableInitializer(Expression leftSide, Token operatorToken, Expression rightSide) {
			LeftSide = leftSide;
			OperatorText = operatorToken == null ? null : operatorToken.Value;
			RightSide = rightSide;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.AttributeVariableInitializer; }
		}
		public Expression LeftSide {
			get { return _LeftSide; }
			set { SetDetail(ref _LeftSide, value); }
		}
		public Expression RightSide {
			get { return _RightSide; }
			set { SetDetail(ref _RightSide, value); }
		}
		public string OperatorText { get; set; }
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_LeftSide = Replaced(_LeftSide, oldNode, newNode);
			_RightSide = Replaced(_RightSide, oldNode, newNode);
		}
	}
}
