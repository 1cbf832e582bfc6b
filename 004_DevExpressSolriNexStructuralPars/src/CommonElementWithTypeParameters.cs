/*
 * Base for elements that carry generic type parameters. Each instance owns one
 * CommonTypeParameterCollection, created with the object, which a builder fills through the
 * concrete TypeParameters property and readers see through IGenericElement. The IGenericElement
 * flags always report a non-generic, non-activated element with no template, however many type
 * parameters have been added.
 */
using System;
using DevExpress.SolriNex.StructuralParser;
namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class CommonElementWithTypeParameters : CommonVisibilityElement, IGenericElement
    {
        #region IGenericElement Members

        public CommonElementWithTypeParameters(string name, LanguageElementType elementType)
            : base(name, elementType)
        {
        }
        /// <summary>
        /// Created with the object and never replaced, so both TypeParameters properties return the
        /// same collection.
        /// </summary>
        private CommonTypeParameterCollection _TypeParameters = new CommonTypeParameterCollection();
        public CommonTypeParameterCollection TypeParameters
        {
            get { return _TypeParameters; }
        }

        #endregion

        ITypeParameterCollection IGenericElement.TypeParameters
        {
            get { return _TypeParameters; }
        }

        IGenericElement IGenericElement.GenericTemplate
        {
            get { return null; }
        }

        Boolean IGenericElement.IsActivatedGeneric
        {
            get { return false; }
        }

        Boolean IGenericElement.IsGeneric
        {
            get { return false; }
        }
    }
}
