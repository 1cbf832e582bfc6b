/*
 * Base for member-like elements. It adds a settable Visibility and answers IMemberElement with
 * fixed values: empty override code and signature, no implements list or qualifier, and every
 * modifier flag false. Its virtual Is overloads test the element's own type by casting this to
 * IHasType, so a subclass that implements IHasType, such as CommonField, gets type checks from its
 * Type property. CommonMethod and CommonTypeDeclaration override these overloads to return false.
 */
using System;
using DevExpress.SolriNex.StructuralParser;
namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class CommonVisibilityElement : CommonElement, IMemberElement
    {
        #region Constructors

        public CommonVisibilityElement(string name, LanguageElementType elementType)
            : base(name, elementType)
        {
        }

        #endregion

        /// <summary>
        /// Returns null either when this element does not implement IHasType or when its type is
        /// unset. Both cases make every Is overload return false.
        /// </summary>
        private ITypeReferenceExpression GetTypeRef()
        {
            var hasType = this as IHasType;
            if (hasType == null)
                return null;
            return hasType.Type;
        }

        #region ICommonMember Members

        /// <summary>
        /// Holds MemberVisibility's default value until assigned; nothing else in the shown code
        /// sets it.
        /// </summary>
        private MemberVisibility _Visibility;
        public MemberVisibility Visibility
        {
            get { return _Visibility; }
            set { _Visibility = value; }
        }

        #endregion

        #region IHasAttributes Members

        /// <summary>
        /// The explicit IHasAttributes implementation always returns null.
        /// </summary>
        IAttributeElementCollection IHasAttributes.Attributes
        {
            get { return null; }
        }

        #endregion

        #region IMemberElement Members

        /// <summary>
        /// All three GetOverrideCode overloads return an empty string, whatever callBase,
        /// codeBefore or codeAfter is passed.
        /// </summary>
        String IMemberElement.GetOverrideCode()
        {
            return String.Empty;
        }

        String IMemberElement.GetOverrideCode(bool callBase)
        {
            return String.Empty;
        }

        String IMemberElement.GetOverrideCode(bool callBase, String codeBefore, String codeAfter)
        {
            return String.Empty;
        }

        Boolean IMemberElement.HasDelimitedBlock
        {
            get { return false; }
        }

        IExpressionCollection IMemberElement.Implements
        {
            get { return null; }
        }

        Boolean IMemberElement.IsAbstract
        {
            get { return false; }
        }

        Boolean IMemberElement.IsDefaultVisibility
        {
            get { return false; }
        }

        Boolean IMemberElement.IsExplicitInterfaceMember
        {
            get { return false; }
        }

        Boolean IMemberElement.IsExtern
        {
            get { return false; }
        }

        Boolean IMemberElement.IsNew
        {
            get { return false; }
        }

        Boolean IMemberElement.IsOverride
        {
            get { return false; }
        }

        Boolean IMemberElement.IsPartial
        {
            get { return false; }
        }

        Boolean IMemberElement.IsReadOnly
        {
            get { return false; }
        }

        Boolean IMemberElement.IsSealed
        {
            get { return false; }
        }

        Boolean IMemberElement.IsStatic
        {
            get { return false; }
        }

        Boolean IMemberElement.IsVirtual
        {
            get { return false; }
        }

        IExpression IMemberElement.NameQualifier
        {
            get { return null; }
        }

        String IMemberElement.Signature
        {
            get { return String.Empty; }
        }

        #endregion

        #region IReferenceExpression Members
        /// <summary>
        /// Virtual so that subclasses can replace it; CommonMethod and CommonTypeDeclaration do.
        /// </summary>
        public virtual bool Is(String fullTypeName)
        {
            var typeRef = GetTypeRef();
            if (typeRef == null)
                return false;
            return typeRef.Is(fullTypeName);
        }

        public virtual bool Is(ITypeElement type)
        {
            var typeRef = GetTypeRef();
            if (typeRef == null)
                return false;
            return typeRef.Is(type);
        }

        public virtual bool Is(Type type)
        {
            var typeRef = GetTypeRef();
            if (typeRef == null)
                return false;
            return typeRef.Is(type);
        }

        /// <summary>
        /// The caller's resolver goes straight to the type reference, which returns false if that
        /// resolver is null.
        /// </summary>
        public virtual bool Is(ISourceTreeResolver resolver, String fullTypeName)
        {
            var typeRef = GetTypeRef();
            if (typeRef == null)
                return false;
            return typeRef.Is(resolver, fullTypeName);
        }
        #endregion
    }
}
