/*
 * One class stands for class, interface, struct, enumeration and module declarations by
 * implementing all five interfaces. Nothing in it varies by kind; only the elementType passed to
 * the constructor differs. It inherits type-parameter storage from CommonElementWithTypeParameters
 * and reports IsTypeDeclaration as true, but it stores no members, ancestors or attributes. Every
 * ITypeElement query returns null or false, and UnderlyingType is an empty string. The four Is
 * overrides replace CommonVisibilityElement's type-reference checks with a constant false.
 */
using System;
using DevExpress.SolriNex.StructuralParser;
namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class CommonTypeDeclaration : CommonElementWithTypeParameters, IClassElement, IInterfaceElement, IStructElement, IEnumerationElement, IModuleElement
    {
        #region Constructors

        public CommonTypeDeclaration(string name, LanguageElementType elementType)
            : base(name, elementType)
        {
        }

        #endregion

        #region ITypeElement Members

        /// <summary>
        /// No ancestor is stored by this class, so this always returns null.
        /// </summary>
        public ITypeReferenceExpression PrimaryAncestor
        {
            get { return null; }
        }

        public ITypeReferenceExpressionCollection SecondaryAncestors
        {
            get { return null; }
        }

        /// <summary>
        /// Returns null, not an empty collection, so callers must check for null before listing
        /// members.
        /// </summary>
        public IMemberElementCollection Members
        {
            get { return null; }
        }

        public Boolean IsTypeParameter
        {
            get { return false; }
        }

        /// <summary>
        /// Overrides the base flag to mark every instance as a type declaration. EditorBrowsable
        /// Never hides the member from editor completion lists only; it can still be called.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public override bool IsTypeDeclaration
        {
            get { return true; }
        }

        /// <summary>
        /// Both overloads return null without consulting the resolver.
        /// </summary>
        public ITypeElement GetBaseType()
        {
            return null;
        }

        public ITypeElement GetBaseType(ISourceTreeResolver resolver)
        {
            return null;
        }

        /// <summary>
        /// Returns null rather than an empty array, with or without a resolver.
        /// </summary>
        public ITypeElement[] GetBaseTypes()
        {
            return null;
        }

        public ITypeElement[] GetBaseTypes(ISourceTreeResolver resolver)
        {
            return null;
        }

        /// <summary>
        /// All four overloads return null, whatever scope or resolver is given.
        /// </summary>
        public ITypeElement[] GetDescendants()
        {
            return null;
        }

        public ITypeElement[] GetDescendants(IElement scope)
        {
            return null;
        }

        public ITypeElement[] GetDescendants(ISourceTreeResolver resolver)
        {
            return null;
        }

        public ITypeElement[] GetDescendants(ISourceTreeResolver resolver, IElement scope)
        {
            return null;
        }

        /// <summary>
        /// Overrides CommonVisibilityElement.Is, so these checks never reach GetTypeRef. The answer
        /// is false for every argument.
        /// </summary>
        public override Boolean Is(String fullTypeName)
        {
            return false;
        }

        public override Boolean Is(ITypeElement parentElement)
        {
            return false;
        }

        public override Boolean Is(Type type)
        {
            return false;
        }

        public override Boolean Is(ISourceTreeResolver resolver, String fullTypeName)
        {
            return false;
        }

        /// <summary>
        /// The two resolver overloads declared here also return false without using the resolver.
        /// </summary>
        public Boolean Is(ISourceTreeResolver resolver, ITypeElement parentElement)
        {
            return false;
        }

        public Boolean Is(ISourceTreeResolver resolver, Type type)
        {
            return false;
        }

        /// <summary>
        /// All six DescendsFrom overloads return false.
        /// </summary>
        public Boolean DescendsFrom(String fullTypeName)
        {
            return false;
        }

        public Boolean DescendsFrom(ITypeElement parentElement)
        {
            return false;
        }

        public Boolean DescendsFrom(Type type)
        {
            return false;
        }

        public Boolean DescendsFrom(ISourceTreeResolver resolver, String fullTypeName)
        {
            return false;
        }

        public Boolean DescendsFrom(ISourceTreeResolver resolver, ITypeElement parentElement)
        {
            return false;
        }

        public Boolean DescendsFrom(ISourceTreeResolver resolver, Type type)
        {
            return false;
        }

        /// <summary>
        /// Returns null for every name. The filter and searchInAncestors arguments of the other
        /// overloads have no effect.
        /// </summary>
        public IMemberElement FindMember(String name)
        {
            return null;
        }

        public IMemberElement FindMember(String name, Boolean searchInAncestors)
        {
            return null;
        }

        public IMemberElement FindMember(String name, IElementFilter filter, Boolean searchInAncestors)
        {
            return null;
        }

        /// <summary>
        /// All four FindMembers overloads return null, not an empty collection.
        /// </summary>
        public IMemberElementCollection FindMembers(string name)
        {
            return null;
        }

        public IMemberElementCollection FindMembers(ISourceTreeResolver resolver, string name)
        {
            return null;
        }

        public IMemberElementCollection FindMembers(String name, Boolean searchInAncestors)
        {
            return null;
        }

        public IMemberElementCollection FindMembers(String name, IElementFilter filter, Boolean searchInAncestors)
        {
            return null;
        }

        #endregion

        #region IHasAttributes Members

        /// <summary>
        /// Returns null, so attribute lists on a declaration are never available through this
        /// property.
        /// </summary>
        public IAttributeElementCollection Attributes
        {
            get { return null; }
        }

        #endregion

        #region IEnumerationElement Members

        /// <summary>
        /// Returns an empty string, not null, for every instance, enumerations included.
        /// </summary>
        public string UnderlyingType
        {
            get { return String.Empty; }
        }


        #endregion
    }
}
