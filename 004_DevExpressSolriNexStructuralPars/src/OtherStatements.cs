namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Option Strict On, Option Compare Text, ... (Visual Basic).
	/// </summary>
	public class OptionStatement : Statement {
		public OptionStatement(OptionType type, OptionState state) {
			Type = type;
			State = state;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Option; }
		}
		public OptionType Type { get; private set; }
		public OptionState State { get; private set; }
	}
	/// <summary>
	/// A method declared inside a method body; its body is its nodes.
	/// </summary>
	public class NestedMethod : ParentingStatement {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.NestedMethod; }
		}
	}
	/// <summary>
	/// extern alias Name; (C#).
	/// </summary>
	public class ExternAlias : LanguageElement {
		public ExternAlias(string name) {
			Name = name;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.ExternAlias; }
		}
	}
	/// <summary>
	/// await SourceExpression.
	/// </summary>
	public class AwaitExpression : Expression {
		private Expression _SourceExpression;
		public AwaitExpression(Expression sourceExpression) {
			SourceExpression = sourceExpression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.AwaitExpression; }
		}
		public Expression SourceExpression {
			get { return _SourceExpression; }
			set { SetDetail(ref _SourceExpression, value); }
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			_SourceExpression = Replaced(_SourceExpression, oldNode, newNode);
		}
	}
	/// <summary>
	/// GetXmlNamespace(prefix) (Visual Basic): a call with the prefix as its argument.
	/// </summary>
	public class GetXmlNamespaceOperator : MethodCallExpression {
		public GetXmlNamespaceOperator()
			: base((MethodReferenceExpression)null) {
			Name = "GetXmlNamespace";
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.GetXmlNamespaceOperator; }
		}
	}
}
