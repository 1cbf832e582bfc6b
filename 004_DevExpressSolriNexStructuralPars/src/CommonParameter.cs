/*
 * Parameter element holding a type reference. It answers IParameterElement, IBaseVariable and
 * ILocalDeclaration as a plain input parameter: direction In, not optional, not a params array or
 * arglist, IsParameter true and every other variable kind false. The modifier methods
 * ReplaceChild, SetName and SetType accept calls and change nothing. So the name comes only from
 * the constructor and the type only from the public Type setter. The Is overloads forward to the
 * stored type reference, which does the resolving.
 */
using System;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class CommonParameter : CommonElement, IParameterElement
    {
        #region Constructors

        public CommonParameter(string name, LanguageElementType elementType)
            : base(name, elementType)
        {
        }

        #endregion

        #region IParameterElement Members

        ArgumentDirection IParameterElement.Direction
        {
            get { return ArgumentDirection.In; }
        }

        Boolean IParameterElement.IsOptional
        {
            get { return false; }
        }

        Boolean IParameterElement.IsParamArray
        {
            get { return false; }
        }

        Boolean IParameterElement.IsArgList
        {
            get { return false; }
        }

        #endregion

        #region IBaseVariable Members

        /// <summary>
        /// The only variable-kind flag set to true. It identifies this variable as a parameter.
        /// </summary>
        Boolean IBaseVariable.IsParameter { get { return true; } }
        Boolean IBaseVariable.IsField { get { return false; } }
        Boolean IBaseVariable.IsLocal { get { return false; } }
        Boolean IBaseVariable.IsTypeDef { get { return false; } }
        Boolean IBaseVariable.IsAspxTag { get { return false; } }
        Boolean IBaseVariable.IsRunAtServer { get { return false; } }
        IExpression IBaseVariable.NameQualifier { get { return null; } }

        #endregion

        #region IHasType Members

        private CommonTypeReferenceElement _Type;
        public ITypeReferenceExpression Type
        {
            get { return _Type; }
            // This is the only way to set the type. Null or a non-CommonTypeReferenceElement
            // leaves it unset, and the Is overloads then return false.
            set { _Type = value as CommonTypeReferenceElement; }
        }

        #endregion

        Boolean ILocalDeclaration.IsImplicit
        {
            get { return false; }
        }

        Boolean ILocalDeclaration.IsReturnedValue
        {
            get { return false; }
        }

        /// <summary>
        /// ReplaceChild does nothing, so child elements cannot be swapped through IElementModifier.
        /// </summary>
        void IElementModifier.ReplaceChild(IElement oldNode, IElement newNode)
        {

        }

        /// <summary>
        /// SetName does nothing. A parameter keeps the name it was constructed with.
        /// </summary>
        void IElementModifier.SetName(String name)
        {

        }

        /// <summary>
        /// SetType does nothing, so the type has to be set through the Type property.
        /// </summary>
        void IParameterModifier.SetType(ITypeReferenceExpression type)
        {

        }

        #region IReferenceExpression Members
        /// <summary>
        /// With no type set the answer is false. Otherwise CommonTypeReferenceElement's string
        /// overload creates its own SourceTreeResolver for the check.
        /// </summary>
        public bool Is(String fullTypeName)
        {
            if (Type == null)
                return false;
            return Type.Is(fullTypeName);
        }

        public bool Is(ITypeElement type)
        {
            if (Type == null)
                return false;
            return Type.Is(type);
        }

        public bool Is(Type type)
        {
            if (Type == null)
                return false;
            return Type.Is(type);
        }

        /// <summary>
        /// Passes the caller's resolver on, so that resolver decides what the type name resolves
        /// to.
        /// </summary>
        public bool Is(ISourceTreeResolver resolver, String fullTypeName)
        {
            if (Type == null)
                return false;
            return Type.Is(resolver, fullTypeName);
        }
        #endregion
    }
}
