/*
 * Generic type parameter element. It owns a CommonConstraintCollection, exposed as the concrete
 * type for filling and as ITypeParameterConstraintCollection for readers. It reports itself as not
 * activated, with no activated type and invariant direction.
 */
using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class CommonTypeParameter : CommonElement, ITypeParameter
    {
        #region Constructors

        public CommonTypeParameter(string name, LanguageElementType elementType)
            : base(name, elementType)
        {
        }

        #endregion

        bool ITypeParameter.IsActivated
        {
            get { return false; }
        }

        ITypeReferenceExpression ITypeParameter.ActivatedType
        {
            get { return null; }
        }

        /// <summary>
        /// Created with the object and never replaced, so both Constraints properties return the
        /// same collection.
        /// </summary>
        private CommonConstraintCollection _Constraints = new CommonConstraintCollection();
        public CommonConstraintCollection Constraints
        {
            get { return _Constraints; }
        }

        ITypeParameterConstraintCollection ITypeParameter.Constraints
        {
            get { return _Constraints; }
        }

        TypeParameterDirection ITypeParameter.Direction
        {
            get { return TypeParameterDirection.Invariant; }
        }
    }
}
