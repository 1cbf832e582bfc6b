/*
 * Method and delegate element. It inherits the type-parameter collection from
 * CommonElementWithTypeParameters and adds an ordered parameter list and a return-type reference,
 * filled through AddParameter and the Type setter. Because it also answers as IDelegateElement, it
 * carries the full ITypeElement surface, and there every query about ancestors, members,
 * descendants and kinship returns null or false. The four Is overrides replace
 * CommonVisibilityElement's versions, which test the stored type, so Is on a method is false even
 * after a return type is set.
 */
using System;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class CommonMethod : CommonElementWithTypeParameters, IMethodElement, IParameterSetter, IDelegateElement
    {
        #region Constructors

        public CommonMethod(string name, LanguageElementType elementType)
            : base(name, elementType)
        {
        }

        #endregion

        #region IParameterSetter Members

        /// <summary>
        /// A null parameter is ignored, because CollectionBase would reject it with
        /// ArgumentNullException. Each non-null parameter is appended, so the order of calls
        /// becomes the parameter order.
        /// </summary>
        public void AddParameter(CommonParameter parameter)
        {
            if (parameter == null)
                return;
            _Parameters.Add(parameter);
        }
        /// <summary>
        /// Owned by this method and never replaced. Parameters exposes it as
        /// IParameterElementCollection.
        /// </summary>
        private CommonParameterCollection _Parameters = new CommonParameterCollection();
        public IParameterElementCollection Parameters
        {
            get { return _Parameters; }
        }

        #endregion

        #region IHasType Members

        private CommonTypeReferenceElement _Type;
        public ITypeReferenceExpression Type
        {
            get { return _Type; }
            // Keeps the value only if it is a CommonTypeReferenceElement. Null or any other
            // implementation leaves the return type unset.
            set { _Type = value as CommonTypeReferenceElement; }
        }

        #endregion

        #region ITypeElement Members

        /// <summary>
        /// Returns null, not an empty reference, so code that walks a delegate's ancestry stops
        /// here.
        /// </summary>
        public ITypeReferenceExpression PrimaryAncestor
        {
            get { return null; }
        }

        public ITypeReferenceExpressionCollection SecondaryAncestors
        {
            get { return null; }
        }

        public IMemberElementCollection Members
        {
            get { return null; }
        }

        public Boolean IsTypeParameter
        {
            get { return false; }
        }

        /// <summary>
        /// Both overloads return null, and the resolver argument is not consulted.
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
        /// Returns null rather than an empty array, so callers that loop over the result must test
        /// for null. The same holds for the resolver overload.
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
        /// All four overloads return null, whatever scope or resolver is passed.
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
        /// Overrides CommonVisibilityElement.Is, which would otherwise test the Type set through
        /// the setter above. Here the answer is false for every name, element and Type.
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
        /// Both resolver overloads answer false without using the resolver.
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
        /// All six DescendsFrom overloads return false, whatever name, element, Type or resolver is
        /// passed.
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
        /// overloads are ignored.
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
        /// Returns null, not an empty collection, for every overload.
        /// </summary>
        public IMemberElementCollection FindMembers(String name)
        {
            return null;
        }

        public IMemberElementCollection FindMembers(ISourceTreeResolver resolver, String name)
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

        #region IMethodElement Members

        #region IMethodElement Members

        /// <summary>
        /// Both overloads report false, with or without a resolver.
        /// </summary>
        public bool IsExtensionMethod()
        {
            return false;
        }

        public bool IsExtensionMethod(ISourceTreeResolver resolver)
        {
            return false;
        }

        public bool IsMainProcedure()
        {
            return false;
        }

        /// <summary>
        /// Always false, whatever the method's name.
        /// </summary>
        public bool IsInitializeComponent()
        {
            return false;
        }

        public bool IsConstructor
        {
            get { return false; }
        }

        public bool IsDestructor
        {
            get { return false; }
        }

        public bool IsTypeInitializer
        {
            get { return false; }
        }

        public bool HasImplicitVariable
        {
            get { return false; }
        }

        /// <summary>
        /// Fixed at Method. The elementType passed to the constructor does not change it.
        /// </summary>
        public MethodTypeEnum MethodType
        {
            get { return MethodTypeEnum.Method; }
        }

        public IBaseVariable ImplicitVariable
        {
            get { return null; }
        }

        public bool IsMemberFunctionConst
        {
            get { return false; }
        }

        public bool IsClassOperator
        {
            get { return false; }
        }

        public bool IsImplicitCast
        {
            get { return false; }
        }

        public bool IsExplicitCast
        {
            get { return false; }
        }

        public bool IsWebMethod
        {
            get { return false; }
        }

        public IExpressionCollection HandlesExpressions
        {
            get { return null; }
        }

        public IExpressionCollection ImplementsExpressions
        {
            get { return null; }
        }

        /// <summary>
        /// Lib and Alias return empty strings, not null.
        /// </summary>
        public String Lib
        {
            get { return ""; }
        }

        public String Alias
        {
            get { return ""; }
        }

        public IAttributeElementCollection Attributes
        {
            get { return null; }
        }
        #endregion

        #region IDelegateElement Members

        /// <summary>
        /// Returns the shared empty collection, so it can be enumerated without a null check.
        /// </summary>
        public IElementCollection DelegateMethods
        {
            get { return IElementCollection.Empty; }
        }

        #endregion

        #endregion
    }
}
