/*
 * Named type reference, used as the Type of fields, parameters, members and variable declarations.
 * Its structural queries, such as array shape, generic arguments, element type and modifier flags,
 * are explicit constant answers: false, null, -1 or an empty string. Every Is overload funnels
 * into Is(resolver, fullTypeName). The element and Type overloads pass FullName, and the string
 * overload supplies a new SourceTreeResolver. The last step asks the resolver to turn this
 * reference into an ITypeElement and lets that element make the comparison.
 */
using System;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class CommonTypeReferenceElement : CommonElement, ITypeReferenceExpression
    {
        #region Constructors

        public CommonTypeReferenceElement(string name, LanguageElementType elementType)
            : base(name, elementType)
        {
        }

        #endregion

        #region IExpression Members

        /// <summary>
        /// Resolve through IExpression returns null for any resolver. Actual resolution happens
        /// only inside the resolver-based Is overload below.
        /// </summary>
        IElement IExpression.Resolve(ISourceTreeResolver resolving) { return null; }

        #endregion

        #region ITypeReferenceExpression Members

        ITypeReferenceExpression ITypeReferenceExpression.CreateArrayReference(int rank) { return null; }

        ITypeReferenceExpression ITypeReferenceExpression.GetElementType() { return null; }

        bool ITypeReferenceExpression.IsIdenticalTo(ITypeReferenceExpression typeRef) { return false; }

        bool ITypeReferenceExpression.IsTypeParameter(IGenericElement generic) { return false; }

        bool ITypeReferenceExpression.UsesTypeParameters(IGenericElement generic) { return false; }

        IExpressionCollection ITypeReferenceExpression.ArrayBounds { get { return null; } }

        ITypeReferenceExpression ITypeReferenceExpression.BaseType { get { return null; } }

        bool ITypeReferenceExpression.HasElementType { get { return false; } }

        bool ITypeReferenceExpression.IsArrayType { get { return false; } }

        bool ITypeReferenceExpression.IsConst { get { return false; } }

        bool ITypeReferenceExpression.IsNullable { get { return false; } }

        bool ITypeReferenceExpression.IsDynamic { get { return false; } }

        bool ITypeReferenceExpression.IsManaged { get { return false; } }

        bool ITypeReferenceExpression.IsPointerType { get { return false; } }

        bool ITypeReferenceExpression.IsReferenceType { get { return false; } }

        bool ITypeReferenceExpression.IsUnbound { get { return false; } }

        bool ITypeReferenceExpression.IsVolatile { get { return false; } }

        /// <summary>
        /// Rank and TypeArity both report -1, not 0.
        /// </summary>
        int ITypeReferenceExpression.Rank { get { return -1; } }

        /// <summary>
        /// Every reference reports the Value kind.
        /// </summary>
        TypeReferenceType ITypeReferenceExpression.TypeReferenceType { get { return TypeReferenceType.Value; } }

        #endregion

        #region IGenericExpression Members

        bool IGenericExpression.IsGeneric { get { return false; } }

        ITypeReferenceExpressionCollection IGenericExpression.TypeArguments { get { return null; } }

        int IGenericExpression.TypeArity { get { return -1; } }

        #endregion

        #region IReferenceExpression Members

        string IReferenceExpression.FullSignature { get { return string.Empty; } }

        bool IReferenceExpression.IsMulOperator { get { return false; } }

        IExpression IReferenceExpression.NameQualifier { get { return null; } }

        #endregion

        #region IExpression Members


        bool IExpression.IsStatement { get { return false; } }

        IExpression IWithSource.Source { get { return null; } }

        #endregion

        #region Type-checking Methods

        /// <summary>
        /// Builds a new resolver on every call, so no resolution state carries over between calls.
        /// </summary>
        public bool Is(String fullTypeName)
        {
            SourceTreeResolver resolver = new SourceTreeResolver();
            return Is(resolver, fullTypeName);
        }

        /// <summary>
        /// A null element is false. Otherwise the check runs on its FullName, so a different
        /// element with the same full name gives the same answer.
        /// </summary>
        public bool Is(ITypeElement type)
        {
            if (type == null)
                return false;
            return Is(type.FullName);
        }

        /// <summary>
        /// A null Type is false. For example, typeof(string) is checked by the name "System.String"
        /// through the string overload.
        /// </summary>
        public bool Is(Type type)
        {
            if (type == null)
                return false;
            return Is(type.FullName);
        }

        /// <summary>
        /// False when the resolver is null or cannot resolve this reference to an ITypeElement.
        /// Otherwise the resolved element decides the answer; if it is a CommonTypeDeclaration, its
        /// override returns false.
        /// </summary>
        public bool Is(ISourceTreeResolver resolver, String fullTypeName)
        {
            if (resolver == null)
                return false;
            ITypeElement compatibleType = resolver.ResolveType(this) as ITypeElement;
            if (compatibleType == null)
                return false;
            return compatibleType.Is(resolver, fullTypeName);
        }

        #endregion
    }
}
