namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// What a resolver has found while a resolve runs (SourceTreeResolver.BeginResolve ...
	/// EndResolve): the declarations of expressions, the types of elements, the modules and
	/// module members under a parent, metadata elements by signature and type references by
	/// type. A null result is kept too, so that what could not be resolved is not tried again.
	/// </summary>
	public interface IResolvingCache {
		bool ContainsResolvedElement(IExpression expression, bool resolveMethodGroup);
		IElement GetResolvedElement(IExpression expression, bool resolveMethodGroup);
		void AddResolvedElement(IExpression expression, IElement element, bool resolveMethodGroup);
		bool ContainsResolvedMethodGroup(IExpression expression);
		IElement GetResolvedMethodGroup(IExpression expression);
		void AddResolvedMethodGroup(IExpression expression, IElement methodGroup);
		bool ContainsElementType(IElement element);
		IElement GetElementType(IElement element);
		void AddElementType(IElement element, IElement type);
		bool ContainsElementModules(IElement parent);
		IElementCollection GetElementModules(IElement parent);
		void AddElementModules(IElement parent, IElementCollection modules);
		bool ContainsModuleMembers(IElement parent, string name, bool caseSensitive);
		IElementCollection GetModuleMembers(IElement parent, string name, bool caseSensitive);
		void AddModuleMembers(IElement parent, string name, IElementCollection members);
		bool ContainsMetaDataElement(string fullSignature);
		IElement GetMetaDataElement(string fullSignature);
		void AddMetaDataElement(string fullSignature, IElement element);
		bool ContainsTypeRef(IElement type);
		ITypeReferenceExpression GetTypeRef(IElement type);
		void AddTypeRef(IElement type, ITypeReferenceExpression typeReference);
		/// <summary>
		/// The helper that steps back over the siblings of start's blocks during this resolve.
		/// </summary>
		SiblingHelper GetSiblingHelper(IElement start);
	}
}
