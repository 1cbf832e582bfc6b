/*
 * One class stands for parameterized members, events and properties. It implements
 * IParameterSetter, IEventElement and IPropertyElement at once, so a builder fills it through
 * AddParameter and the Type setter, and readers view it through whichever interface they ask for.
 * Parameters live in a collection owned by the instance and keep the order in which they were
 * added. Accessors, initializer and attributes are fixed null or false answers, and
 * ImplicitElements is the shared empty collection.
 */
using System;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class CommonMemberWithParameters : CommonVisibilityElement, IParameterSetter, IEventElement, IPropertyElement
    {
        #region Constructors

        public CommonMemberWithParameters(string name, LanguageElementType elementType)
            : base(name, elementType)
        {
        }

        #endregion

        #region IParameterSetter Members

        /// <summary>
        /// A null parameter is dropped silently. Without this guard, the CollectionBase underneath
        /// would throw ArgumentNullException.
        /// </summary>
        public void AddParameter(CommonParameter parameter)
        {
            if (parameter == null)
                return;
            _Parameters.Add(parameter);
        }
        /// <summary>
        /// Owned by this element and never replaced. The Parameters property hands it out as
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
            // Only a CommonTypeReferenceElement is stored. Null or any other implementation clears
            // the type.
            set { _Type = value as CommonTypeReferenceElement; }
        }

        #endregion

        #region IEventElement Members

        public IMethodElement AddMethod
        {
            get { return null; }
        }

        public IMethodElement RemoveMethod
        {
            get { return null; }
        }

        public IMethodElement RaiseMethod
        {
            get { return null; }
        }

        #endregion

        #region IPropertyElement Members

        public IExpression Initializer
        {
            get { return null; }
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public IElementCollection ImplicitElements
        {
            // Returns the shared empty collection instead of null, so this one can be enumerated
            // without a check.
            get { return IElementCollection.Empty; }
        }

        #endregion

        #region IMemberWithParameters Members

        public IAttributeElementCollection Attributes
        {
            get
            {
                return null; ;
            }
        }

        public bool IsIndexed
        {
            get { return false; }
        }

        public bool IsAutoImplemented
        {
            get { return false; }
        }

        public IMethodElement GetMethod
        {
            get { return null; }
        }

        public IMethodElement SetMethod
        {
            get { return null; }
        }

        /// <summary>
        /// The setter discards its value and the getter always returns null, so nothing assigned
        /// here is kept.
        /// </summary>
        public IExpression Initialize
        {
            get { return null; }
            set { }
        }

        #endregion
    }
}
