namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// With Expression ... End With (Visual Basic): the block's statements are its nodes.
	/// </summary>
	public class With : StatementWithExpression {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.WithStatement; }
		}
	}
	/// <summary>
	/// ElseIf Condition Then ... (Visual Basic): an if that completes the one before it.
	/// </summary>
	public class ElseIf : If {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ElseIfStatement; }
		}
	}
	/// <summary>
	/// yield return Expression.
	/// </summary>
	public class YieldReturn : StatementWithExpression {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.YieldReturn; }
		}
	}
	/// <summary>
	/// yield break.
	/// </summary>
	public class YieldBreak : Statement {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.YieldBreak; }
		}
	}
	/// <summary>
	/// checked { nodes }.
	/// </summary>
	public class Checked : DelimiterCapableBlock {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.CheckedStatement; }
		}
	}
	/// <summary>
	/// unchecked { nodes }.
	/// </summary>
	public class Unchecked : DelimiterCapableBlock {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.UncheckedStatement; }
		}
	}
	/// <summary>
	/// fixed (declarations) { nodes }: the declared variables are its detail nodes.
	/// </summary>
	public class Fixed : DelimiterCapableBlock {
		public Fixed(LanguageElementCollection initializers) {
			AddDetailNodes(initializers);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.FixedStatement; }
		}
	}
	/// <summary>
	/// AddHandler Expression, AddressExpression (Visual Basic): the event, then the handler.
	/// </summary>
	public class AddHandler : Statement {
		private Expression _Expression;
		private Expression _AddressExpression;
		public AddHandler(Expression expression, Expression addressExpression) {
			Expression = expression;
			AddressExpression = addressExpression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.AddHandlerStatement; }
		}
		public Expression Expression {
			get { return _Expression; }
			set { SetDetail(ref _Expression, value); }
		}
		public Expression AddressExpression {
			get { return _AddressExpression; }
			set { SetDetail(ref _AddressExpression, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Expression = Replaced(_Expression, oldNode, newNode);
			_AddressExpression = Replaced(_AddressExpression, oldNode, newNode);
		}
	}
	/// <summary>
	/// RemoveHandler Expression, AddressExpression (Visual Basic).
	/// </summary>
	public class RemoveHandler : AddHandler {
		public RemoveHandler(Expression expression, Expression addressExpression)
			: base(expression, addressExpression) {
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.RemoveHandlerStatement; }
		}
	}
	/// <summary>
	/// A clause of a Case (Visual Basic): a value (StartExpression), or a range
	/// StartExpression To EndExpression.
	/// </summary>
	public class CaseClause : Statement {
		private Expression _StartExpression;
		private Expression _EndExpression;
		public CaseClause(Expression startExpression, Expression endExpression) {
			StartExpression = startExpression;
			EndExpression = endExpression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.CaseClause; }
		}
		public Expression StartExpression {
			get { return _StartExpression; }
			set { SetDetail(ref _StartExpression, value); }
		}
		public Expression EndExpression {
			get { return _EndExpression; }
			set { SetDetail(ref _EndExpression, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_StartExpression = Replaced(_StartExpression, oldNode, newNode);
			_EndExpression = Replaced(_EndExpression, oldNode, newNode);
		}
	}
	/// <summary>
	/// The clauses of a Case (Case 1, 3 To 5), parented here.
	/// </summary>
	public class CaseClausesList : LanguageElement {
		private LanguageElementCollection _Clauses = new LanguageElementCollection();
		public CaseClausesList(LanguageElementCollection clauses) {
			AddDetailNodes(_Clauses, clauses);
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.CaseClausesList; }
		}
		public LanguageElementCollection Clauses {
			get { return _Clauses; }
		}
		protected override void CopyLists() {
			_Clauses = CopyList(_Clauses);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_Clauses, oldNode, newNode);
		}
	}
}
