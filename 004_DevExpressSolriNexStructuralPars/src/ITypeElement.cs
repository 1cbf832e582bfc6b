/*
 * Declares what a type declaration exposes: its primary and secondary ancestors as type
 * references, its members, and queries over its hierarchy and member lists. Most queries have an
 * overload that takes an ISourceTreeResolver and one that does not. Member lookups can also take
 * an IElementFilter and a flag for searching ancestors.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A type declaration: its ancestors, descendants and members.
	/// </summary>
	public interface ITypeElement : IMemberElement, IGenericElement {
		/// <summary>
		/// The ancestor list is split into one primary reference and a collection of secondary
		/// references.
		/// </summary>
		ITypeReferenceExpression PrimaryAncestor { get; }
		ITypeReferenceExpressionCollection SecondaryAncestors { get; }
		IMemberElementCollection Members { get; }
		bool IsTypeParameter { get; }
		ITypeElement GetBaseType();
		ITypeElement GetBaseType(ISourceTreeResolver resolver);
		ITypeElement[] GetBaseTypes();
		ITypeElement[] GetBaseTypes(ISourceTreeResolver resolver);
		ITypeElement[] GetDescendants();
		ITypeElement[] GetDescendants(IElement scope);
		ITypeElement[] GetDescendants(ISourceTreeResolver resolver);
		ITypeElement[] GetDescendants(ISourceTreeResolver resolver, IElement scope);
		bool Is(ISourceTreeResolver resolver, ITypeElement parentElement);
		/// <summary>
		/// The System.Type overloads check against a runtime type, which is why the file imports
		/// System.
		/// </summary>
		bool Is(ISourceTreeResolver resolver, Type type);
		/// <summary>
		/// This overload identifies the ancestor by its full type name.
		/// </summary>
		bool DescendsFrom(string fullTypeName);
		bool DescendsFrom(ITypeElement parentElement);
		bool DescendsFrom(Type type);
		bool DescendsFrom(ISourceTreeResolver resolver, string fullTypeName);
		bool DescendsFrom(ISourceTreeResolver resolver, ITypeElement parentElement);
		bool DescendsFrom(ISourceTreeResolver resolver, Type type);
		/// <summary>
		/// FindMember returns a single element, while FindMembers returns a collection for names
		/// that match more than one member.
		/// </summary>
		IMemberElement FindMember(string name);
		IMemberElement FindMember(string name, bool searchInAncestors);
		IMemberElement FindMember(string name, IElementFilter filter, bool searchInAncestors);
		IMemberElementCollection FindMembers(string name);
		IMemberElementCollection FindMembers(ISourceTreeResolver resolver, string name);
		IMemberElementCollection FindMembers(string name, bool searchInAncestors);
		IMemberElementCollection FindMembers(string name, IElementFilter filter, bool searchInAncestors);
	}
}
