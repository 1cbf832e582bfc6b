/*
 * Field element that adds a type reference to the name and visibility support inherited from
 * CommonVisibilityElement. Because it implements IHasType, the inherited Is overloads find this
 * Type through GetTypeRef and test the field's declared type. Every other field, variable and
 * reference member returns a constant false or null.
 */
using System;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class CommonField : CommonVisibilityElement, IFieldElement, IHasType
    {
        #region Constructors

        public CommonField(string name, LanguageElementType elementType)
            : base(name, elementType)
        {
        }

        #endregion

        #region IFieldElement Members

        #region IHasType Members

        /// <summary>
        /// Read through the Type property by CommonVisibilityElement.GetTypeRef, so this value
        /// decides what the inherited Is checks compare against.
        /// </summary>
        private CommonTypeReferenceElement _Type;
        public ITypeReferenceExpression Type
        {
            get { return _Type; }
            // Only a CommonTypeReferenceElement is kept. Assigning null or any other
            // ITypeReferenceExpression implementation leaves the field with no type, and the
            // getter then returns null.
            set { _Type = value as CommonTypeReferenceElement; }
        }

        #endregion

        #region IFieldElement Members

        public bool IsConst
        {
            get { return false; }
        }

        public IExpression Expression
        {
            get { return null; }
        }

        public bool IsBitField
        {
            get { return false; }
        }

        public IExpression BitFieldSize
        {
            get { return null; }
        }

        public bool IsVolatile
        {
            get { return false; }
        }

        public bool IsWithEvents
        {
            get { return false; }
        }

        #endregion

        #region IBaseVariable Members

        public bool IsObjectCreationInit
        {
            get { return false; }
        }

        public bool IsFixedSizeBuffer
        {
            get { return false; }
        }

        /// <summary>
        /// Agrees with HasNodeLink below: no link is ever reported.
        /// </summary>
        public IElement NodeLink
        {
            get { return null; }
        }

        public bool HasNodeLink
        {
            get { return false; }
        }

        #endregion

        #region IHasAttributes Members

        public IAttributeElementCollection Attributes
        {
            get { return null; }
        }

        #endregion

        #region IVariableExpression Members

        public bool IsLocal
        {
            get { return false; }
        }

        public bool IsField
        {
            get { return false; }
        }

        public bool IsParameter
        {
            get { return false; }
        }

        public bool IsTypeDef
        {
            get { return false; }
        }

        public bool IsAspxTag
        {
            get { return false; }
        }

        public bool IsRunAtServer
        {
            get { return false; }
        }

        #endregion

        #region IReferenceExpression Members

        public IExpression NameQualifier
        {
            get { return null; }
        }

        #endregion

        #region IHasArrayNameModifier Members

        /// <summary>
        /// Returns null rather than an empty collection, so callers that enumerate it must test for
        /// null first.
        /// </summary>
        public System.Collections.ICollection Modifiers
        {
            get { return null; }
        }

        #endregion


        #endregion
    }
}
