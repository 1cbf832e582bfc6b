namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Code given as text where an expression stands (a value, an argument, a statement of a template); the
	/// code generator writes it as it is.
	/// </summary>
	public class SnippetExpression : Expression {
		public SnippetExpression(string code) {
			Name = code ?? string.Empty;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.SnippetExpression; }
		}
		public string Code {
			get { return Name; }
		}
	}
	/// <summary>
	/// Builds elements of the full tree for code that is generated rather than parsed (references, object
	/// creations, calls of a base member); a language's builder may build them its own way.
	/// </summary>
	public class ElementBuilder {
		/// <summary>
		/// The parameters passed on as arguments: one snippet of each parameter's name.
		/// </summary>
		public virtual ExpressionCollection GetSnippetExpressions(LanguageElementCollection parameters) {
			ExpressionCollection result = new ExpressionCollection();
			if(parameters == null)
				return result;
			for(int i = 0; i < parameters.Count; i++) {
				LanguageElement parameter = parameters[i] as LanguageElement;
				if(parameter != null)
					result.Add(new SnippetExpression(parameter.Name));
			}
			return result;
		}
		/// <summary>
		/// Adds to the member's body the call of the base member of the name with the arguments, returned when the
		/// member has a type other than void, with the code given to stand before and after it.
		/// </summary>
		public virtual void AddBaseMethodCall(AccessSpecifiedElement member, string name, ExpressionCollection arguments, string beforeCallBase, string afterCallBase) {
			if(member == null)
				return;
			if(!string.IsNullOrEmpty(beforeCallBase))
				member.AddNode(new SnippetExpression(beforeCallBase));
			MethodCallExpression call = new MethodCallExpression(new MethodReferenceExpression(new BaseReferenceExpression(), name));
			if(arguments != null)
				for(int i = 0; i < arguments.Count; i++)
					call.AddArgument((Expression)arguments[i]);
			Member typed = member as Member;
			string type = typed != null ? typed.MemberType : null;
			if(!string.IsNullOrEmpty(type) && string.Compare(type, "void", System.StringComparison.OrdinalIgnoreCase) != 0) {
				Return statement = new Return();
				statement.Expression = call;
				member.AddNode(statement);
			} else
				member.AddNode(call);
			if(!string.IsNullOrEmpty(afterCallBase))
				member.AddNode(new SnippetExpression(afterCallBase));
		}
		public virtual SnippetExpression BuildSnippetExpression(string code) {
			return new SnippetExpression(code);
		}
		/// <summary>
		/// name op value: an assignment to the element of the name.
		/// </summary>
		public virtual AssignmentExpression BuildAssignmentExpression(string name, Expression value, AssignmentOperatorType operatorType) {
			AssignmentExpression result = new AssignmentExpression(new ElementReferenceExpression(name), value);
			result.AssignmentOperator = operatorType;
			return result;
		}
		/// <summary>
		/// qualifier.member, or qualifier-&gt;member for the arrow operator.
		/// </summary>
		public virtual Expression BuildMemberAccessReference(string qualifier, string member, MemberAccesOperatorType operatorType) {
			ElementReferenceExpression qualifierReference = new ElementReferenceExpression(qualifier);
			if(operatorType == MemberAccesOperatorType.Arrow)
				return new PointerElementReference(qualifierReference, member, SourceRange.Empty);
			return new QualifiedElementReference(qualifierReference, member, SourceRange.Empty);
		}
		/// <summary>
		/// The creation of a managed object of the type, with the arguments given as code.
		/// </summary>
		public virtual ObjectCreationExpression BuildManagedObjectCreationExpression(string typeName, string[] arguments) {
			ManagedObjectCreationExpression result = new ManagedObjectCreationExpression(new TypeReferenceExpression(typeName));
			if(arguments != null)
				foreach(string argument in arguments)
					result.AddNode(new SnippetExpression(argument));
			return result;
		}
	}
}
