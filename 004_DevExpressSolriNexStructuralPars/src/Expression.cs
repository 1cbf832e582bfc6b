namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The levels of a qualified chain, counted from its start: Root is the start (a in a.b.c, level 1).
	/// </summary>
	public static class ExpressionLevel {
		public const int Root = 1;
	}
	/// <summary>
	/// A full-tree expression.
	/// </summary>
	public abstract partial class Expression : CodeElement {
		/// <summary>
		/// The full name of the type of the expression's value as the expression itself gives it (a literal's
		/// type); empty when only resolving could tell it.
		/// </summary>
		public virtual string ExpressionTypeName {
			get { return string.Empty; }
		}
		/// <summary>
		/// The place in the qualified chain, counted from its start: Foo is 1, this.Foo 2, this.Foo() 3.
		/// </summary>
		public int Level {
			get {
				Expression previous = PreviousInChain;
				return previous == null ? ExpressionLevel.Root : previous.Level + 1;
			}
		}
		/// <summary>
		/// What this expression goes on from in its chain (a reference's qualifier, a call's method); null at the start.
		/// </summary>
		protected virtual Expression PreviousInChain {
			get { return null; }
		}
		/// <summary>
		/// The expression of the chain at the level; null when the chain is shorter.
		/// </summary>
		public Expression GetByLevel(int level) {
			Expression expression = this;
			while(expression != null && expression.Level > level)
				expression = expression.PreviousInChain;
			return expression;
		}
		public new Expression Clone() {
			return (Expression)base.Clone();
		}
		/// <summary>
		/// This expression and every expression within it, outer ones first.
		/// </summary>
		public System.Collections.Generic.IEnumerable<Expression> AllExpressions {
			get {
				System.Collections.Generic.Stack<LanguageElement> pending = new System.Collections.Generic.Stack<LanguageElement>();
				pending.Push(this);
				while(pending.Count > 0) {
					LanguageElement element = pending.Pop();
					if(element is Expression)
						yield return (Expression)element;
					for(int i = element.NodeCount - 1; i >= 0; i--)
						pending.Push((LanguageElement)element.Nodes[i]);
					for(int i = element.DetailNodeCount - 1; i >= 0; i--)
						pending.Push((LanguageElement)element.DetailNodes[i]);
				}
			}
		}
		/// <summary>
		/// The position of this expression among the arguments of the call it is passed to; -1
		/// when it is not an argument.
		/// </summary>
		public int Index {
			get {
				MethodCallExpression callExpression = Parent as MethodCallExpression;
				if(callExpression != null)
					return callExpression.Arguments.IndexOf(this);
				MethodCall call = Parent as MethodCall;
				return call != null ? call.Arguments.IndexOf(this) : -1;
			}
		}
	}
	/// <summary>
	/// A list of expressions (arguments, in-expressions, initializers).
	/// </summary>
	public partial class ExpressionCollection : LanguageElementCollectionBase {
		protected override NodeList CreateInstance() {
			return new ExpressionCollection();
		}
		public new Expression this[int index] {
			get { return (Expression)base[index]; }
			set { base[index] = value; }
		}
	}
	/// <summary>
	/// A run of elements that stands for one: a rule that splits an element returns its parts in an
	/// ElementList, and SourceTreeModifier puts them where the element stood.
	/// </summary>
	public class ElementList : LanguageElement {
		public override LanguageElementType ElementType {
			get { return LanguageElementType.Unknown; }
		}
	}
}
