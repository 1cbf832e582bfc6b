/*
 * Models query expressions (from, let, where, orderby, group, join, Aggregate, take and skip) as
 * tree elements. A QueryExpression holds its clauses as detail nodes. Each clause keeps its parts
 * either in single fields set through SetDetail or in typed lists filled through AddPart or
 * AddDetailNodes. Every class with such parts overrides OnNodeReplaced so its fields and lists
 * follow a node replaced in the tree. Every class with lists overrides CopyLists to renew each of
 * them. Several classes share a base and add nothing but ElementType, and that value is what tells
 * them apart.
 */
namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A query expression or one of its clauses.
	/// </summary>
	public abstract class QueryExpressionBase : Expression {
	}
	/// <summary>
	/// A query (from ... select ...): its clauses are its detail nodes, in order.
	/// </summary>
	public class QueryExpression : QueryExpressionBase {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.QueryExpression; }
		}
		/// <summary>
		/// The query as the calls it translates to (xs.Where(...).Select(...)); a tree of its own,
		/// not a node of the query.
		/// </summary>
		public Expression Translation { get; set; }
		/// <summary>
		/// The query carries its translation.
		/// </summary>
		public bool IsTranslation { get; set; }
	}
	/// <summary>
	/// A range variable (the x of from x in xs) or a let declaration (let y = Expression).
	/// </summary>
	public class QueryIdent : Variable {
		/// <summary>
		/// The let value bound to this variable. It stays null after the parameterless and
		/// name-only constructors, so a plain range variable has no expression.
		/// </summary>
		private Expression _Expression;
		public QueryIdent() {
		}
		public QueryIdent(string name) {
			Name = name;
		}
		/// <summary>
		/// A range variable of a given type (from int x in ...; the type may be empty), with the
		/// expression a let gives it.
		/// </summary>
		public QueryIdent(string type, string name, Expression expression)
			: base(type, name) {
			// Assigns through the property rather than the field, so the constructor's value takes
			// the same SetDetail path as any later assignment; a null expression is passed on
			// unchanged.
			Expression = expression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.QueryIdent; }
		}
		public Expression Expression {
			get { return _Expression; }
			set { SetDetail(ref _Expression, value); }
		}
		/// <summary>
		/// Gives the base class its turn first, then lets the expression field follow the replaced
		/// node; without this, the Expression getter would return a node that is no longer in the
		/// tree.
		/// </summary>
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			_Expression = Replaced(_Expression, oldNode, newNode);
		}
	}
	/// <summary>
	/// How an in-expression was written: x in xs, or (Basic's From) x = Expression, a let.
	/// </summary>
	public enum InExpressionType {
		/// <summary>
		/// The zero value, so an InExpression built by either constructor reads as x in xs until
		/// InExpressionType is set to LetExpression.
		/// </summary>
		InExpression,
		LetExpression
	}
	/// <summary>
	/// x in xs: the range variable and its source.
	/// </summary>
	public class InExpression : QueryExpressionBase {
		private QueryIdent _QueryIdent;
		private Expression _Expression;
		private InExpressionType _InExpressionType;
		public InExpression() {
		}
		public InExpression(QueryIdent queryIdent, Expression expression) {
			QueryIdent = queryIdent;
			Expression = expression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.InExpression; }
		}
		public QueryIdent QueryIdent {
			get { return _QueryIdent; }
			set { SetDetail(ref _QueryIdent, value); }
		}
		public Expression Expression {
			get { return _Expression; }
			set { SetDetail(ref _Expression, value); }
		}
		/// <summary>
		/// A plain flag rather than a detail node, so SetDetail and OnNodeReplaced never touch it.
		/// </summary>
		public InExpressionType InExpressionType {
			get { return _InExpressionType; }
			set { _InExpressionType = value; }
		}
		/// <summary>
		/// Both detail fields are checked, because the replaced node may be the range variable or
		/// its source.
		/// </summary>
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_QueryIdent = Replaced(_QueryIdent, oldNode, newNode);
			_Expression = Replaced(_Expression, oldNode, newNode);
		}
	}
	/// <summary>
	/// The base of the clauses that keep lists of parts: the lists mirror detail nodes.
	/// </summary>
	public abstract class QueryClause : QueryExpressionBase {
		/// <summary>
		/// Adds to the typed list first and then to the detail nodes; both steps are needed so the
		/// list a property returns and the detail nodes hold the same parts in the same order.
		/// </summary>
		protected void AddPart(NodeList list, LanguageElement part) {
			list.Add(part);
			AddDetailNode(part);
		}
	}
	/// <summary>
	/// from x in xs[, y in ys]
	/// </summary>
	public class FromExpression : QueryClause {
		/// <summary>
		/// Starts empty and is reassigned only in CopyLists.
		/// </summary>
		private ExpressionCollection _InExpressions = new ExpressionCollection();
		public override LanguageElementType ElementType {
			get { return LanguageElementType.FromExpression; }
		}
		public ExpressionCollection InExpressions {
			get { return _InExpressions; }
		}
		/// <summary>
		/// Adds one in-expression per call, so from x in xs, y in ys takes two calls, made in
		/// source order.
		/// </summary>
		public void AddInExpression(InExpression inExpression) {
			AddPart(_InExpressions, inExpression);
		}
		public void AddInExpressions(ExpressionCollection inExpressions) {
			AddDetailNodes(_InExpressions, inExpressions);
		}
		/// <summary>
		/// The field takes the list that CopyList returns for it; any list field added to this
		/// class needs the same line here and in OnNodeReplaced.
		/// </summary>
		protected override void CopyLists() {
			_InExpressions = CopyList(_InExpressions);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			// Swaps the replaced node inside the list, so InExpressions still matches the detail
			// nodes after the replacement.
			ReplaceInList(_InExpressions, oldNode, newNode);
		}
	}
	/// <summary>
	/// let y = Expression[, z = ...]
	/// </summary>
	public class LetExpression : QueryClause {
		private LanguageElementCollection _Declarations = new LanguageElementCollection();
		public override LanguageElementType ElementType {
			get { return LanguageElementType.LetExpression; }
		}
		public LanguageElementCollection Declarations {
			get { return _Declarations; }
		}
		/// <summary>
		/// Each QueryIdent is one name = expression pair, so let y = a, z = b takes two calls, made
		/// in order.
		/// </summary>
		public void AddDeclaration(QueryIdent declaration) {
			AddPart(_Declarations, declaration);
		}
		public void AddDeclarations(LanguageElementCollection declarations) {
			AddDetailNodes(_Declarations, declarations);
		}
		protected override void CopyLists() {
			_Declarations = CopyList(_Declarations);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_Declarations, oldNode, newNode);
		}
	}
	/// <summary>
	/// select a[, b]
	/// </summary>
	public class SelectExpression : QueryClause {
		private LanguageElementCollection _ReturnedElements = new LanguageElementCollection();
		public override LanguageElementType ElementType {
			get { return LanguageElementType.SelectExpression; }
		}
		public LanguageElementCollection ReturnedElements {
			get { return _ReturnedElements; }
		}
		public void AddReturnedElement(LanguageElement element) {
			AddPart(_ReturnedElements, element);
		}
		/// <summary>
		/// A typed entry point only: the expression goes through AddReturnedElement and nothing
		/// else is done.
		/// </summary>
		public void AddReturnedExpression(Expression expression) {
			AddReturnedElement(expression);
		}
		public void AddReturnedElements(LanguageElementCollection elements) {
			AddDetailNodes(_ReturnedElements, elements);
		}
		protected override void CopyLists() {
			_ReturnedElements = CopyList(_ReturnedElements);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_ReturnedElements, oldNode, newNode);
		}
	}
	/// <summary>
	/// where condition
	/// </summary>
	public class WhereExpression : QueryExpressionBase {
		private Expression _WhereClause;
		public WhereExpression() {
		}
		/// <summary>
		/// Assigns through the property so the condition takes the SetDetail path; the
		/// parameterless constructor leaves WhereClause null until it is set.
		/// </summary>
		public WhereExpression(Expression whereClause) {
			WhereClause = whereClause;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.WhereExpression; }
		}
		public Expression WhereClause {
			get { return _WhereClause; }
			set { SetDetail(ref _WhereClause, value); }
		}
		/// <summary>
		/// Lets WhereClause follow a replaced condition node, so the getter returns the node that
		/// now stands in the tree.
		/// </summary>
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_WhereClause = Replaced(_WhereClause, oldNode, newNode);
		}
	}
	/// <summary>
	/// The base of the clauses with one expression: take n, skip n, take while c, skip while c.
	/// </summary>
	public abstract class QueryExpressionWithExpression : QueryExpressionBase {
		/// <summary>
		/// Holds the count of take n or skip n, or the condition of take while or skip while. The
		/// four subclasses add only their ElementType.
		/// </summary>
		private Expression _Expression;
		public Expression Expression {
			get { return _Expression; }
			set { SetDetail(ref _Expression, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Expression = Replaced(_Expression, oldNode, newNode);
		}
	}
	public class TakeExpression : QueryExpressionWithExpression {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.TakeExpression; }
		}
	}
	public class TakeWhileExpression : QueryExpressionWithExpression {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.TakeWhileExpression; }
		}
	}
	public class SkipExpression : QueryExpressionWithExpression {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.SkipExpression; }
		}
	}
	public class SkipWhileExpression : QueryExpressionWithExpression {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.SkipWhileExpression; }
		}
	}
	/// <summary>
	/// Has no parts, so it needs no detail field, list, CopyLists or OnNodeReplaced override.
	/// </summary>
	public class DistinctExpression : QueryExpressionBase {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.DistinctExpression; }
		}
	}
	public enum OrderingType {
		Ascending,
		Descending
	}
	/// <summary>
	/// One key of an orderby clause and its direction.
	/// </summary>
	public class OrderingExpression : QueryExpressionBase {
		private Expression _Ordering;
		/// <summary>
		/// A plain value rather than a detail node, so node replacement never touches it.
		/// Ascending, the zero value, is what the parameterless constructor leaves.
		/// </summary>
		private OrderingType _Order;
		public OrderingExpression() {
		}
		public OrderingExpression(OrderingType order, Expression ordering) {
			// The direction goes straight to the field, while the key goes through the Ordering
			// property and so through SetDetail.
			_Order = order;
			Ordering = ordering;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.OrderingExpression; }
		}
		public Expression Ordering {
			get { return _Ordering; }
			set { SetDetail(ref _Ordering, value); }
		}
		public OrderingType Order {
			get { return _Order; }
			set { _Order = value; }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_Ordering = Replaced(_Ordering, oldNode, newNode);
		}
	}
	/// <summary>
	/// orderby a[, b descending]
	/// </summary>
	public class OrderByExpression : QueryClause {
		private ExpressionCollection _Orderings = new ExpressionCollection();
		public override LanguageElementType ElementType {
			get { return LanguageElementType.OrderByExpression; }
		}
		public ExpressionCollection Orderings {
			get { return _Orderings; }
		}
		/// <summary>
		/// Null adds nothing. Each element that is an Expression goes through AddPart, one at a
		/// time and in order, and any other element is skipped without notice. For example, a, b
		/// and one non-Expression element give a list of two orderings.
		/// </summary>
		public void AddOrderings(System.Collections.Generic.IEnumerable<IElement> orderings) {
			if(orderings == null)
				return;
			foreach(IElement ordering in orderings)
				if(ordering is Expression)
					AddPart(_Orderings, (Expression)ordering);
		}
		/// <summary>
		/// Only Orderings is renewed, since each key's direction lives in its OrderingExpression
		/// and not in this clause.
		/// </summary>
		protected override void CopyLists() {
			_Orderings = CopyList(_Orderings);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_Orderings, oldNode, newNode);
		}
	}
	/// <summary>
	/// group GroupList by ByList [into IntoElements]
	/// </summary>
	public class GroupByExpression : QueryClause {
		/// <summary>
		/// The three lists of group a by k into g. Each starts empty and is filled through its own
		/// AddDetailNodes call; this class has no single-item adder.
		/// </summary>
		private LanguageElementCollection _GroupList = new LanguageElementCollection();
		private LanguageElementCollection _ByList = new LanguageElementCollection();
		private LanguageElementCollection _IntoElements = new LanguageElementCollection();
		public override LanguageElementType ElementType {
			get { return LanguageElementType.GroupByExpression; }
		}
		public LanguageElementCollection GroupList { get { return _GroupList; } }
		public LanguageElementCollection ByList { get { return _ByList; } }
		public LanguageElementCollection IntoElements { get { return _IntoElements; } }
		public void AddGroupElements(LanguageElementCollection elements) {
			AddDetailNodes(_GroupList, elements);
		}
		public void AddByElements(LanguageElementCollection elements) {
			AddDetailNodes(_ByList, elements);
		}
		public void AddIntoElements(LanguageElementCollection elements) {
			AddDetailNodes(_IntoElements, elements);
		}
		/// <summary>
		/// Renews all three lists, the same three that OnNodeReplaced walks.
		/// </summary>
		protected override void CopyLists() {
			_GroupList = CopyList(_GroupList);
			_ByList = CopyList(_ByList);
			_IntoElements = CopyList(_IntoElements);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_GroupList, oldNode, newNode);
			ReplaceInList(_ByList, oldNode, newNode);
			ReplaceInList(_IntoElements, oldNode, newNode);
		}
	}
	/// <summary>
	/// Basic's Aggregate x In xs [operators] Into a = Sum(x), ...
	/// </summary>
	public class AggregateExpression : QueryClause {
		/// <summary>
		/// For Aggregate x In xs Where ... Into s = Sum(x), these hold the in-expressions, the
		/// query operators between In and Into, and the Into elements, each in its own list.
		/// </summary>
		private ExpressionCollection _InExpressions = new ExpressionCollection();
		private ExpressionCollection _QueryOperators = new ExpressionCollection();
		private LanguageElementCollection _IntoElements = new LanguageElementCollection();
		public override LanguageElementType ElementType {
			get { return LanguageElementType.AggregateExpression; }
		}
		public ExpressionCollection InExpressions { get { return _InExpressions; } }
		public ExpressionCollection QueryOperators { get { return _QueryOperators; } }
		public LanguageElementCollection IntoElements { get { return _IntoElements; } }
		public void AddInExpressions(ExpressionCollection inExpressions) {
			AddDetailNodes(_InExpressions, inExpressions);
		}
		public void AddQueryOperators(ExpressionCollection queryOperators) {
			AddDetailNodes(_QueryOperators, queryOperators);
		}
		public void AddIntoElements(LanguageElementCollection elements) {
			AddDetailNodes(_IntoElements, elements);
		}
		protected override void CopyLists() {
			_InExpressions = CopyList(_InExpressions);
			_QueryOperators = CopyList(_QueryOperators);
			_IntoElements = CopyList(_IntoElements);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			ReplaceInList(_InExpressions, oldNode, newNode);
			ReplaceInList(_QueryOperators, oldNode, newNode);
			ReplaceInList(_IntoElements, oldNode, newNode);
		}
	}
	/// <summary>
	/// join y in ys on a equals b: the in-expression, the key comparisons (EqualsExpressions) and,
	/// in Basic, joins nested in it (JoinExpressions).
	/// </summary>
	public abstract class JoinExpressionBase : QueryClause {
		/// <summary>
		/// A single detail field rather than a list, so CopyLists leaves it out while
		/// OnNodeReplaced still has to update it.
		/// </summary>
		private InExpression _InExpression;
		private ExpressionCollection _JoinExpressions = new ExpressionCollection();
		private ExpressionCollection _EqualsExpressions = new ExpressionCollection();
		public InExpression InExpression {
			get { return _InExpression; }
			set { SetDetail(ref _InExpression, value); }
		}
		public ExpressionCollection JoinExpressions { get { return _JoinExpressions; } }
		public ExpressionCollection EqualsExpressions { get { return _EqualsExpressions; } }
		/// <summary>
		/// Same as assigning InExpression; both paths go through SetDetail.
		/// </summary>
		public void SetInExpression(InExpression inExpression) {
			InExpression = inExpression;
		}
		public void AddJoinExpressions(ExpressionCollection joinExpressions) {
			AddDetailNodes(_JoinExpressions, joinExpressions);
		}
		public void AddEqualsExpressions(ExpressionCollection equalsExpressions) {
			AddDetailNodes(_EqualsExpressions, equalsExpressions);
		}
		/// <summary>
		/// Renews the two join lists; JoinIntoExpression calls this first and then adds its own
		/// list.
		/// </summary>
		protected override void CopyLists() {
			_JoinExpressions = CopyList(_JoinExpressions);
			_EqualsExpressions = CopyList(_EqualsExpressions);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_InExpression = Replaced(_InExpression, oldNode, newNode);
			ReplaceInList(_JoinExpressions, oldNode, newNode);
			ReplaceInList(_EqualsExpressions, oldNode, newNode);
		}
	}
	public class JoinExpression : JoinExpressionBase {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.JoinExpression; }
		}
	}
	/// <summary>
	/// join ... into g
	/// </summary>
	public class JoinIntoExpression : JoinExpressionBase {
		private LanguageElementCollection _IntoElements = new LanguageElementCollection();
		public override LanguageElementType ElementType {
			get { return LanguageElementType.JoinIntoExpression; }
		}
		public LanguageElementCollection IntoElements { get { return _IntoElements; } }
		public void AddIntoElements(LanguageElementCollection elements) {
			AddDetailNodes(_IntoElements, elements);
		}
		/// <summary>
		/// Calls the base first so the two join lists are renewed as well; without that call only
		/// IntoElements would be renewed.
		/// </summary>
		protected override void CopyLists() {
			base.CopyLists();
			_IntoElements = CopyList(_IntoElements);
		}
		/// <summary>
		/// The base call updates InExpression and the two join lists; this override adds only
		/// IntoElements.
		/// </summary>
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			ReplaceInList(_IntoElements, oldNode, newNode);
		}
	}
	/// <summary>
	/// A query continuation: ... into x (the rest of the query reads from x).
	/// </summary>
	public class IntoExpression : QueryExpressionBase {
		/// <summary>
		/// The continuation's new range variable; it stays null after the parameterless constructor
		/// until it is set.
		/// </summary>
		private QueryIdent _IntoTarget;
		public IntoExpression() {
		}
		public IntoExpression(QueryIdent intoTarget) {
			IntoTarget = intoTarget;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.IntoExpression; }
		}
		public QueryIdent IntoTarget {
			get { return _IntoTarget; }
			set { SetDetail(ref _IntoTarget, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_IntoTarget = Replaced(_IntoTarget, oldNode, newNode);
		}
	}
	/// <summary>
	/// The call an Aggregate clause makes of the query it holds (Visual Basic); the call is its
	/// source.
	/// </summary>
	public class AggregateMethodCallExpression : MethodCallExpression {
		/// <summary>
		/// The cast makes overload resolution pick the base constructor by the static type
		/// Expression rather than MethodCallExpression.
		/// </summary>
		public AggregateMethodCallExpression(MethodCallExpression source)
			: base((Expression)source) {
		}
		/// <summary>
		/// A separate ElementType keeps an Aggregate clause's call apart from an ordinary
		/// MethodCallExpression of the same shape.
		/// </summary>
		public override LanguageElementType ElementType {
			get { return LanguageElementType.AggregateMethodCallExpression; }
		}
	}
}
