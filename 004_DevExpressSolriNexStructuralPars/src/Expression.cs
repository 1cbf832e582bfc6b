namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Where a reference stands in a qualified chain: Root is the outermost reference (a.b.c: c),
	/// Qualifier one that qualifies another (a and b).
	/// </summary>
	public enum ExpressionLevel {
		Root,
		Qualifier
	}
	/// <summary>
	/// A full-tree expression.
	/// </summary>
	public abstract partial class Expression : CodeElement {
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
