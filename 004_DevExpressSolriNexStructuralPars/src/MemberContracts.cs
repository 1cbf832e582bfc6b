using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The full tree's member answers as a source-model member: its attributes, name qualifier and
	/// Implements clause are the nodes it holds; its signature and override code are built from it.
	/// Its maintenance complexity weighs every node under it by how deep it stands in branches.
	/// </summary>
	public abstract partial class Member : IMemberElement {
		IAttributeElementCollection IHasAttributes.Attributes {
			get {
				AttributeCollection result = new AttributeCollection();
				foreach(LanguageElement element in Attributes) {
					AttributeSection section = element as AttributeSection;
					if(section != null)
						foreach(Attribute attribute in section.AttributeCollection)
							result.Add(attribute);
					else
						result.Add(element as Attribute);
				}
				return result;
			}
		}
		IExpression IMemberElement.NameQualifier { get { return NameQualifier; } }
		IExpressionCollection IMemberElement.Implements { get { return ImplementsExpressions; } }
		public string Signature {
			get { return SignatureBuilder.GetSignature(this); }
		}
		public string GetOverrideCode() {
			return SourceModelUtils.GetOverrideCode(this, false, string.Empty, string.Empty);
		}
		public string GetOverrideCode(bool callBase) {
			return SourceModelUtils.GetOverrideCode(this, callBase, string.Empty, string.Empty);
		}
		public string GetOverrideCode(bool callBase, string codeBefore, string codeAfter) {
			return SourceModelUtils.GetOverrideCode(this, callBase, codeBefore, codeAfter);
		}
		/// <summary>
		/// Every node under the member (its detail nodes with theirs) counts one, and one more for
		/// each branch it stands in (an if, case, loop, catch or conditional expression), so that
		/// long and deeply branched members weigh most.
		/// </summary>
		public int GetMaintenanceComplexity() {
			return GetMaintenanceComplexity(this, 0);
		}
		static int GetMaintenanceComplexity(LanguageElement element, int depth) {
			if(IsBranch(element))
				depth++;
			int result = 0;
			for(int i = 0; i < element.DetailNodeCount; i++)
				result += 1 + depth + GetMaintenanceComplexity((LanguageElement)element.DetailNodes[i], depth);
			for(int i = 0; i < element.NodeCount; i++)
				result += 1 + depth + GetMaintenanceComplexity((LanguageElement)element.Nodes[i], depth);
			return result;
		}
		static bool IsBranch(LanguageElement element) {
			return element is If || element is Case || element is While || element is Do || element is For
				|| element is ForEach || element is Catch || element is ConditionalExpression;
		}
	}
	/// <summary>
	/// The full tree's type answers as a source-model type: its members are the member nodes it
	/// holds (nested types aside), its ancestors its base list; base types, descendants and members
	/// by name are found as for the cached types; it declares no type parameters of its own here.
	/// </summary>
	public partial class TypeDeclaration : ITypeElement {
		/// <summary>
		/// The member nodes of the type, nested types aside.
		/// </summary>
		public IEnumerable<Member> AllMembers {
			get {
				for(int i = 0; i < NodeCount; i++) {
					Member member = Nodes[i] as Member;
					if(member != null && !(member is TypeDeclaration))
						yield return member;
				}
			}
		}
		public IMemberElementCollection Members {
			get {
				MemberElementCollection result = new MemberElementCollection();
				foreach(Member member in AllMembers)
					result.Add(member);
				return result;
			}
		}
		public ITypeReferenceExpression PrimaryAncestor { get { return PrimaryAncestorType; } }
		public ITypeReferenceExpressionCollection SecondaryAncestors { get { return SecondaryAncestorTypes; } }
		public bool IsTypeParameter { get { return false; } }
		ITypeParameterCollection IGenericElement.TypeParameters { get { return new LiteTypeParameterCollection(); } }
		IGenericElement IGenericElement.GenericTemplate { get { return null; } }
		bool IGenericElement.IsActivatedGeneric { get { return false; } }
		public ITypeElement GetBaseType() {
			return GetBaseType(ParserServices.SourceTreeResolver);
		}
		public ITypeElement GetBaseType(ISourceTreeResolver resolver) {
			ITypeElement[] result = GetBaseTypes(resolver);
			return result != null && result.Length > 0 ? result[0] : null;
		}
		public ITypeElement[] GetBaseTypes() {
			return GetBaseTypes(ParserServices.SourceTreeResolver);
		}
		public ITypeElement[] GetBaseTypes(ISourceTreeResolver resolver) {
			if(resolver == null)
				throw new ArgumentNullException("resolver");
			return resolver.ResolveBaseTypes(this);
		}
		public ITypeElement[] GetDescendants() {
			return LiteModelUtils.GetDescendants(this);
		}
		public ITypeElement[] GetDescendants(IElement scope) {
			return LiteModelUtils.GetDescendants(this, scope);
		}
		public ITypeElement[] GetDescendants(ISourceTreeResolver resolver) {
			return LiteModelUtils.GetDescendants(resolver, this);
		}
		public ITypeElement[] GetDescendants(ISourceTreeResolver resolver, IElement scope) {
			return LiteModelUtils.GetDescendants(resolver, this, scope);
		}
		/// <summary>
		/// A type is itself and every type it descends from, by full name.
		/// </summary>
		public new bool Is(string fullTypeName) {
			return FullName == fullTypeName || DescendsFrom(fullTypeName);
		}
		public new bool Is(ITypeElement type) {
			return type != null && Is(type.FullName);
		}
		public new bool Is(Type type) {
			return type != null && Is(type.FullName);
		}
		public new bool Is(ISourceTreeResolver resolver, string fullTypeName) {
			return FullName == fullTypeName || DescendsFrom(resolver, fullTypeName);
		}
		public bool Is(ISourceTreeResolver resolver, ITypeElement type) {
			return type != null && Is(resolver, type.FullName);
		}
		public bool Is(ISourceTreeResolver resolver, Type type) {
			return type != null && Is(resolver, type.FullName);
		}
		public bool DescendsFrom(string fullTypeName) {
			return LiteTypeElement.DescendsFrom(this, fullTypeName);
		}
		public bool DescendsFrom(ITypeElement type) {
			return DescendsFrom(ParserServices.SourceTreeResolver, type);
		}
		public bool DescendsFrom(Type type) {
			return type != null && DescendsFrom(type.FullName);
		}
		public bool DescendsFrom(ISourceTreeResolver resolver, string fullTypeName) {
			return LiteTypeElement.DescendsFrom(resolver, this, fullTypeName);
		}
		public bool DescendsFrom(ISourceTreeResolver resolver, ITypeElement type) {
			return type != null && DescendsFrom(resolver, type.FullName);
		}
		public bool DescendsFrom(ISourceTreeResolver resolver, Type type) {
			return type != null && DescendsFrom(resolver, type.FullName);
		}
		public IMemberElement FindMember(string name) {
			return FindMember(name, true);
		}
		public IMemberElement FindMember(string name, bool searchInAncestors) {
			return FindMember(name, ElementFilters.Member, searchInAncestors);
		}
		public IMemberElement FindMember(string name, IElementFilter filter, bool searchInAncestors) {
			return LiteModelUtils.FindMember(this, name, filter, searchInAncestors);
		}
		public IMemberElementCollection FindMembers(string name) {
			return FindMembers(name, true);
		}
		public IMemberElementCollection FindMembers(ISourceTreeResolver resolver, string name) {
			return LiteModelUtils.FindMembers(resolver, this, name, ElementFilters.Member, true);
		}
		public IMemberElementCollection FindMembers(string name, bool searchInAncestors) {
			return FindMembers(name, ElementFilters.Member, searchInAncestors);
		}
		public IMemberElementCollection FindMembers(string name, IElementFilter filter, bool searchInAncestors) {
			return LiteModelUtils.FindMembers(this, name, filter, searchInAncestors);
		}
	}
}
