namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A statement of a member body. A statement that heads a block (if, while, for, try, ...) keeps
	/// its condition or header expression as its first detail node and the statements of its block
	/// as its nodes.
	/// </summary>
	public abstract class Statement : CodeElement, IStatement {
		/// <summary>
		/// The statement an expression written as a statement stands for: a call, an assignment, or
		/// the expression itself (x++;). Null for null.
		/// </summary>
		public static Statement FromExpression(Expression expression) {
			if(expression == null)
				return null;
			MethodCallExpression call = expression as MethodCallExpression;
			if(call != null) {
				MethodCall callStatement = new MethodCall(call.Source == null ? null : call.Source.Clone());
				foreach(Expression argument in call.Arguments)
					callStatement.AddArgument(argument.Clone());
				callStatement.SetRange(call.Range);
				return callStatement;
			}
			AssignmentExpression assignment = expression as AssignmentExpression;
			if(assignment != null) {
				Assignment assignmentStatement = new Assignment();
				assignmentStatement.SetLeftSide(assignment.LeftSide == null ? null : assignment.LeftSide.Clone());
				assignmentStatement.SetExpression(assignment.RightSide == null ? null : assignment.RightSide.Clone());
				assignmentStatement.AssignmentOperator = assignment.AssignmentOperator;
				assignmentStatement.SetRange(assignment.Range);
				return assignmentStatement;
			}
			ExpressionStatement result = new ExpressionStatement(expression);
			result.SetRange(expression.Range);
			return result;
		}
	}
	/// <summary>
	/// An expression written as a statement of its own (x++;): the expression is its detail node.
	/// </summary>
	public class ExpressionStatement : Statement {
		private Expression _Expression;
		public ExpressionStatement(Expression expression) {
			Expression = expression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ExpressionStatement; }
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
	/// The base of the statements that carry one expression (return x, throw x, lock (x), ...): the
	/// expression is the first detail node.
	/// </summary>
	/// <summary>
	/// A statement that holds statements (its nodes): a block, a loop, a conditional.
	/// </summary>
	public abstract class ParentingStatement : Statement, IHasBlock {
		/// <summary>
		/// The statements are written between delimiters ({ }) rather than as one statement.
		/// </summary>
		public bool HasDelimitedBlock { get; set; }
		public bool HasBlock {
			get { return HasDelimitedBlock; }
		}
		/// <summary>
		/// The block with its delimiters, and the code between them.
		/// </summary>
		public SourceRange BlockRange { get; set; }
		public SourceRange BlockCodeRange { get; set; }
		public LanguageElement LastNode {
			get { return NodeCount == 0 ? null : (LanguageElement)Nodes[NodeCount - 1]; }
		}
		/// <summary>
		/// The point lies among the statement's own nodes (from the first one's start to the last one's end), not in
		/// its condition or other parts.
		/// </summary>
		public bool PointInNodes(SourcePoint point) {
			if(NodeCount == 0)
				return false;
			LanguageElement first = (LanguageElement)Nodes[0];
			return new SourceRange(first.Range.Start, LastNode.Range.End).Contains(point);
		}
		/// <summary>
		/// The parenting statement that holds this one; null when none does.
		/// </summary>
		public ParentingStatement GetParentParentingStatement() {
			for(LanguageElement parent = Parent; parent != null; parent = parent.Parent)
				if(parent is ParentingStatement)
					return (ParentingStatement)parent;
			return null;
		}
	}
	/// <summary>
	/// A statement whose block may be delimited or not (if (x) { ... } or if (x) y;); the
	/// editor's brace settings apply to it.
	/// </summary>
	public abstract class DelimiterCapableBlock : ParentingStatement {
	}
	public abstract class StatementWithExpression : DelimiterCapableBlock {
		private Expression _Expression;
		public Expression Expression {
			get { return _Expression; }
			set {
				Expression old = _Expression;
				_Expression = value;
				if(old != null && old.Parent == this)
					ReplaceDetailNode(old, value);
				else if(value != null)
					InsertDetailNode(0, value);
			}
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Expression = Replaced(_Expression, oldNode, newNode);
		}
	}
	/// <summary>
	/// { ... }
	/// </summary>
	public class Block : DelimiterCapableBlock {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Block; }
		}
	}
	public class UnsafeStatement : DelimiterCapableBlock {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.UnsafeStatement; }
		}
	}
	/// <summary>
	/// if (Expression) { nodes }; an else that follows it is its next sibling.
	/// </summary>
	public class If : StatementWithExpression {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.If; }
		}
		public Expression Condition {
			get { return Expression; }
		}
	}
	/// <summary>
	/// else { nodes }: it completes the if before it.
	/// </summary>
	public class Else : DelimiterCapableBlock {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ElseStatement; }
		}
		public override bool CompletesPrevious {
			get { return true; }
		}
	}
	/// <summary>
	/// switch (Expression) { cases }: the cases are its nodes.
	/// </summary>
	public class Switch : StatementWithExpression {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Switch; }
		}
		public void AddCaseStatements(LanguageElementCollection cases) {
			if(cases == null)
				return;
			foreach(LanguageElement caseStatement in cases)
				AddNode(caseStatement);
		}
	}
	/// <summary>
	/// case Expression: nodes, or default: nodes (no expression).
	/// </summary>
	public class Case : StatementWithExpression {
		private bool _IsDefault;
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Case; }
		}
		public bool IsDefault {
			get { return _IsDefault; }
			set { _IsDefault = value; }
		}
		/// <summary>
		/// The clauses of Basic's Case (Case 1, 3 To 5, Is &gt; 9); a detail node.
		/// </summary>
		public CaseClausesList CaseClauses { get; private set; }
		public void AddCaseClauses(CaseClausesList clauses) {
			if(clauses == null)
				return;
			CaseClauses = clauses;
			AddDetailNode(clauses);
		}
	}
	public class While : StatementWithExpression {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.While; }
		}
		public Expression Condition {
			get { return Expression; }
			set { Expression = value; }
		}
	}
	/// <summary>
	/// do { nodes } while (Expression).
	/// </summary>
	public class Do : StatementWithExpression {
		public Do() {
		}
		public Do(Expression condition) {
			Expression = condition;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Do; }
		}
		public Expression Condition {
			get { return Expression; }
			set { Expression = value; }
		}
	}
	/// <summary>
	/// foreach (x in Expression) { nodes }.
	/// </summary>
	public class ForEach : StatementWithExpression {
		private BaseVariable _LoopVariable;
		private Expression _NextExpression;
		public ForEach() {
		}
		/// <summary>
		/// foreach (loopVariable in expression); nextExpression is what Basic's Next names.
		/// </summary>
		public ForEach(BaseVariable loopVariable, Expression expression, Expression nextExpression) {
			LoopVariable = loopVariable;
			Expression = expression;
			NextExpression = nextExpression;
		}
		public Expression NextExpression {
			get { return _NextExpression; }
			set { SetDetail(ref _NextExpression, value); }
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ForEach; }
		}
		/// <summary>
		/// The variable the loop declares (x); a detail node.
		/// </summary>
		public BaseVariable LoopVariable {
			get { return _LoopVariable; }
			set { SetDetail(ref _LoopVariable, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_LoopVariable = Replaced(_LoopVariable, oldNode, newNode);
			_NextExpression = Replaced(_NextExpression, oldNode, newNode);
		}
	}
	public class UsingStatement : StatementWithExpression {
		private LanguageElementCollection _Initializers = new LanguageElementCollection();
		public override LanguageElementType ElementType {
			get { return LanguageElementType.UsingStatement; }
		}
		/// <summary>
		/// The variables the statement declares (using (var a = ..., b = ...)); detail nodes.
		/// </summary>
		public LanguageElementCollection Initializers {
			get { return _Initializers; }
		}
		public void AddInitializers(LanguageElementCollection initializers) {
			AddDetailNodes(_Initializers, initializers);
		}
		protected override void CopyLists() {
			_Initializers = CopyList(_Initializers);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			ReplaceInList(_Initializers, oldNode, newNode);
		}
	}
	public class Lock : StatementWithExpression {
		public Lock() {
		}
		public Lock(Expression expression) {
			Expression = expression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.LockStatement; }
		}
	}
	/// <summary>
	/// for (Initializers; Condition; Incrementors) { nodes }: the three parts are detail nodes.
	/// </summary>
	public class For : DelimiterCapableBlock {
		private NodeList _Initializers = new NodeList();
		private Expression _Condition;
		private LanguageElementCollection _Incrementors = new LanguageElementCollection();
		private NodeList _NextExpressionList = new NodeList();
		private Expression _ToExpression;
		private Expression _StepExpression;
		public override LanguageElementType ElementType {
			get { return LanguageElementType.For; }
		}
		public NodeList Initializers {
			get { return _Initializers; }
		}
		public Expression Condition {
			get { return _Condition; }
			set { SetDetail(ref _Condition, value); }
		}
		public LanguageElementCollection Incrementors {
			get { return _Incrementors; }
		}
		/// <summary>
		/// For i = 1 To ToExpression Step StepExpression (Visual Basic); detail nodes.
		/// </summary>
		public Expression ToExpression {
			get { return _ToExpression; }
			set { SetDetail(ref _ToExpression, value); }
		}
		public Expression StepExpression {
			get { return _StepExpression; }
			set { SetDetail(ref _StepExpression, value); }
		}
		/// <summary>
		/// The variables named after Next (Visual Basic).
		/// </summary>
		public NodeList NextExpressionList {
			get { return _NextExpressionList; }
		}
		public void AddInitializers(NodeList initializers) {
			AddDetailNodes(_Initializers, initializers);
		}
		public void AddIncrementors(NodeList incrementors) {
			AddDetailNodes(_Incrementors, incrementors);
		}
		public void AddNextExpressions(NodeList nextExpressions) {
			AddDetailNodes(_NextExpressionList, nextExpressions);
		}
		protected override void CopyLists() {
			_Initializers = CopyList(_Initializers);
			_Incrementors = CopyList(_Incrementors);
			_NextExpressionList = CopyList(_NextExpressionList);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Condition = Replaced(_Condition, oldNode, newNode);
			_ToExpression = Replaced(_ToExpression, oldNode, newNode);
			_StepExpression = Replaced(_StepExpression, oldNode, newNode);
			ReplaceInList(_Initializers, oldNode, newNode);
			ReplaceInList(_Incrementors, oldNode, newNode);
			ReplaceInList(_NextExpressionList, oldNode, newNode);
		}
	}
	/// <summary>
	/// try { nodes }; its catch and finally blocks are the siblings that follow it.
	/// </summary>
	public class Try : DelimiterCapableBlock {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Try; }
		}
	}
	public class Catch : DelimiterCapableBlock {
		public Catch() {
		}
		/// <summary>
		/// catch (exceptionVariable) when (condition): both are kept here, not made nodes; the
		/// caller adds them where they belong.
		/// </summary>
		public Catch(LanguageElement exceptionVariable, LanguageElement condition) {
			ExceptionVariable = exceptionVariable;
			Condition = condition;
		}
		public LanguageElement ExceptionVariable { get; set; }
		public LanguageElement Condition { get; set; }
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Catch; }
		}
		public override bool CompletesPrevious {
			get { return true; }
		}
	}
	public class Finally : DelimiterCapableBlock {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Finally; }
		}
		public override bool CompletesPrevious {
			get { return true; }
		}
	}
	public class Return : StatementWithExpression {
		public Return() {
		}
		public Return(Expression expression) {
			Expression = expression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Return; }
		}
	}
	public class Throw : StatementWithExpression {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Throw; }
		}
	}
	public class Break : Statement {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Break; }
		}
	}
	public class Continue : Statement {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Continue; }
		}
	}
	/// <summary>
	/// LeftSide op= Expression as a statement.
	/// </summary>
	public class Assignment : StatementWithExpression {
		private Expression _LeftSide;
		private AssignmentOperatorType _AssignmentOperator;
		public override LanguageElementType ElementType {
			get { return LanguageElementType.AssignmentStatement; }
		}
		public Expression LeftSide {
			get { return _LeftSide; }
			set { SetDetail(ref _LeftSide, value); }
		}
		public void SetLeftSide(Expression leftSide) {
			LeftSide = leftSide;
		}
		public void SetExpression(Expression expression) {
			Expression = expression;
		}
		public AssignmentOperatorType AssignmentOperator {
			get { return _AssignmentOperator; }
			set { _AssignmentOperator = value; }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_LeftSide = Replaced(_LeftSide, oldNode, newNode);
		}
	}
	/// <summary>
	/// A call as a statement: the method reference, then the arguments, as nodes.
	/// </summary>
	public class MethodCall : DelimiterCapableBlock, IHasArguments, IMethodCallStatement {
		private ExpressionCollection _Arguments = new ExpressionCollection();
		private Expression _Source;
		public MethodCall() {
		}
		public MethodCall(Expression source) {
			Source = source;
		}
		/// <summary>
		/// What is called (the method reference); the first node. Qualifier names it too.
		/// </summary>
		public Expression Qualifier {
			get { return Source; }
		}
		/// <summary>
		/// What is called (the method reference); the first node.
		/// </summary>
		public Expression Source {
			get { return _Source; }
			set {
				Expression old = _Source;
				_Source = value;
				if(old != null && old.Parent == this)
					ReplaceNode(old, value);
				else if(value != null)
					InsertNode(0, value);
			}
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.MethodCall; }
		}
		public ExpressionCollection Arguments {
			get { return _Arguments; }
		}
		IExpressionCollection IMethodCallStatement.Arguments {
			get { return _Arguments; }
		}
		IExpression IMethodCallStatement.Source {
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
		protected override void CopyLists() {
			_Arguments = CopyList(_Arguments);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_Arguments, oldNode, newNode);
			_Source = Replaced(_Source, oldNode, newNode);
		}
	}
}
