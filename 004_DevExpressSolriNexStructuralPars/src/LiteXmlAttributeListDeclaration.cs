/*
 * Models an attribute-list declaration whose attribute declarations live in one lazily created
 * collection. The Set and Add methods go through AttributesDeclList, so the collection exists
 * before LiteElementHelper adds to it, while the public AttributesDecl getter returns a shared
 * empty collection until one has been created. Visiting and child enumeration handle the base
 * node's content before the declarations; ReplaceChild tries the declarations first and falls back
 * to the base.
 */
using System; using System.Collections; using System.Collections.Generic; using System.ComponentModel; using System.Diagnostics;
namespace DevExpress.SolriNex.StructuralParser
{
    [Serializable]
    class LiteXmlAttributeListDeclaration : LiteBaseXmlNode, IXmlAttributeListDeclaration
    {
        /// <summary>
        /// Stays null until a declaration is added or a clone copies a non-null list, so every
        /// reader either checks for null or goes through AttributesDeclList.
        /// </summary>
        LiteXmlAttributeDeclarationCollection _AttributesDecl;
        internal LiteXmlAttributeListDeclaration() { }
        public LiteXmlAttributeListDeclaration(LiteXmlAttributeDeclarationCollection coll)
        {
            _AttributesDecl = coll;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteXmlAttributeListDeclaration result = new LiteXmlAttributeListDeclaration();
            result.CloneDataFrom(this, options);
            return result;
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteXmlAttributeListDeclaration)) return;
            LiteXmlAttributeListDeclaration reference = (LiteXmlAttributeListDeclaration)source;
            //Attributes declaration list
            if (reference._AttributesDecl != null)
            {
                // The copy gets its own deep-cloned collection, which is then handed to SetParent,
                // so edits to one tree's declarations don't reach the other; a source with no list
                // leaves the copy's list null.
                _AttributesDecl = reference._AttributesDecl.DeepClone(options) as LiteXmlAttributeDeclarationCollection;
                SetParent(_AttributesDecl);
            }
        }

        protected override void Accept(IElementVisitor visitor)
        {
            base.Accept(visitor);
            if (_AttributesDecl != null)
                LiteModelUtils.VisitNodeList(_AttributesDecl, visitor);
        }

        /// <summary>
        /// Wraps the base enumeration so the iterator below does not call base from inside its own
        /// body.
        /// </summary>
        IEnumerable<IElement> GetBaseAllChildren()
        {
            return base.GetAllChildren();
        }

        protected override IEnumerable<IElement> GetAllChildren()
        {
            // Base children come first, then each attribute declaration in collection order;
            // nothing more is yielded when the list was never created.
            foreach (IElement child in GetBaseAllChildren())
                yield return child;
            if (_AttributesDecl != null)
                foreach (IElement child in _AttributesDecl)
                    yield return child;
        }

        /// <summary>
        /// Only a declaration found in this node's list is replaced there; any other element is
        /// passed on to the base implementation.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            //Attributes declaration list
            if (_AttributesDecl != null && LiteElementHelper.Contains(_AttributesDecl, oldElement))
            {
                LiteElementHelper.Replace(_AttributesDecl, oldElement, newElement);
                return;
            }
            base.ReplaceChild(oldElement, newElement);
        }

        #region IXmlAttributeListDeclaration
        /// <summary>
        /// Attributes declaration list
        /// </summary>
        public void SetAttributesDecl(LiteElementCollection coll)
		{
            // Clearing through AttributesDeclList creates the collection if needed, so even
            // SetAttributesDecl(null) leaves an empty, non-null list, and AttributesDecl then
            // returns that list instead of the shared empty one.
            AttributesDeclList.Clear();
            AddAttributesDecl(coll);
        }
        public void AddAttributesDecl(LiteElementCollection coll)
		{
            if (coll == null)
                return;
            LiteElementHelper.AddElements(this, AttributesDeclList, coll);
        }
        /// <summary>
        /// Attributes declaration list
        /// </summary>
        public void AddAttributeDecl(LiteXmlAttributeDeclaration element)
		{
            if (element == null)
                return;
            LiteElementHelper.AddElement(this, AttributesDeclList, element);
        }
        #endregion
        #region Properties
        LiteXmlAttributeDeclarationCollection AttributesDeclList
        {
            get
            {
                if (_AttributesDecl == null)
                    _AttributesDecl = new LiteXmlAttributeDeclarationCollection();
                return _AttributesDecl;
            }
        }

        /// <summary>
        /// Attributes declaration list
        /// </summary>
        public IXmlAttributeDeclarationCollection AttributesDecl
        {
            get
            {
                // Reading never allocates: while no list exists, the shared empty collection is
                // returned instead.
                if (_AttributesDecl == null)
                    return EmptyLiteElements.EmptyIXmlAttributeDeclarationCollection;
                return _AttributesDecl;
            }
        }
        #endregion
        public override XmlNodeType XmlNodeType
        {
            get { return XmlNodeType.AttributeListDeclaration; }
        }

    }
}
