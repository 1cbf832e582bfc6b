/*
 * Declares the members every model element exposes: identity, location in files, tree navigation,
 * children, classification and operations. Callers can walk and query lite and full trees through
 * this one contract, and each implementation decides how the members are computed.
 */
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An element of the source model of any kind (solution, project, file, namespace, type, member,
	/// statement, expression), whether lite or full; LiteElement is the lite implementation.
	/// </summary>
	public interface IElement {
		string Name { get; }
		string FullName { get; }
		string RootNamespaceFullName { get; }
		LanguageElementType ElementType { get; }
		int ImageIndex { get; }
		bool IsFakeNode { get; }

		/// <summary>
		/// The collection members allow an element to span several files and ranges; the First
		/// members sit beside them for callers that need a single one.
		/// </summary>
		ISourceFile FirstFile { get; }
		TextRange FirstRange { get; }
		TextRange FirstNameRange { get; }
		ISourceFileCollection Files { get; }
		ITextRangeCollection Ranges { get; }
		ITextRangeCollection NameRanges { get; }

		/// <summary>
		/// The Parent members reach the element's ancestors, several of them by the kind of
		/// ancestor they name.
		/// </summary>
		IElement Parent { get; }
		ITypeElement ParentType { get; }
		IEventElement ParentEvent { get; }
		IMemberElement ParentMember { get; }
		IMethodElement ParentMethod { get; }
		IPropertyElement ParentProperty { get; }
		INamespaceElement ParentNamespace { get; }
		IElement ParentMethodOrAccessor { get; }
		IElement ParentMethodOrPropertyOrEvent { get; }
		IProjectElement Project { get; }
		ISolutionElement Solution { get; }
		IAssemblyModel AssemblyModel { get; }
		IElement NextSibling { get; }
		IElement PreviousSibling { get; }

		IElementCollection Children { get; }
		IEnumerable<IElement> AllChildren { get; }
		IElementCollection CodeChildren { get; }

		bool InReferencedAssembly { get; }
		bool IsMember { get; }
		bool IsNestedType { get; }
		bool IsTypeDeclaration { get; }

		IElement Clone();
		IElement Clone(ElementCloneOptions options);
		/// <summary>
		/// LanguageElement is the node type that IDocument also uses for its parsed file node.
		/// </summary>
		LanguageElement ToLanguageElement();
		void Accept(IElementVisitor visitor);
		IElement GetDeclaration();
		IElement GetDeclaration(bool restore);
		IElementCollection FindAllReferences();
		IElementCollection FindAllReferences(IElement scope);
		/// <summary>
		/// Putting one type ahead of the params array means every call must name at least one
		/// element type.
		/// </summary>
		IElement GetParent(LanguageElementType type, params LanguageElementType[] types);
		IElement GetParentStatementOrVariable();
		IElement FindChildByName(string name);
		bool IsParentedBy(IElement element);
	}
}
