/*
 * Defines the content-specification and content-particle nodes of the lite XML model. Two abstract
 * bases give the spec and particle families a common type; the any, empty and mixed specs carry no
 * data, while the children spec owns one content particle and the named particle owns one name.
 * Each owning class keeps its single child in a field and sets that child's parent through a Set
 * method. It also exposes the child to visitors, yields it after the base children, clones it into
 * each copy and replaces it by reference identity.
 */
using System; using System.Collections; using System.Collections.Generic; using System.ComponentModel; using System.Diagnostics;
namespace DevExpress.SolriNex.StructuralParser
{
    #region LiteXmlBaseContentSpec
    /// <summary>
    /// Has no members; it only groups the spec kinds under one base type and one interface.
    /// </summary>
    [Serializable]
    abstract class LiteXmlBaseContentSpec : LiteBaseXmlNode, IXmlBaseContentSpec
    {
        protected LiteXmlBaseContentSpec() { }
    }
    #endregion
    #region LiteXmlAnyContentSpec
    [Serializable]
    class LiteXmlAnyContentSpec : LiteXmlBaseContentSpec, IXmlAnyContentSpec
    {
        public LiteXmlAnyContentSpec(){}

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteXmlAnyContentSpec result = new LiteXmlAnyContentSpec();
            result.CloneDataFrom(this, options);
            return result;
        }
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteXmlAnyContentSpec)) return;
            LiteXmlAnyContentSpec reference = (LiteXmlAnyContentSpec)source;
        }
        /// <summary>
        /// An empty body, so visitors stop at this node and base content is not visited.
        /// </summary>
        protected override void Accept(IElementVisitor visitor) { }
        public override XmlNodeType XmlNodeType 
        {
            get { return XmlNodeType.AnyContentSpec; }
        }
    }
    #endregion
    #region LiteXmlChildrenContentSpec
    [Serializable]
    class LiteXmlChildrenContentSpec : LiteXmlBaseContentSpec, IXmlChildrenContentSpec
    {
        /// <summary>
        /// The single content particle this spec owns, null when none is set; every assignment to
        /// it goes through SetSource.
        /// </summary>
        LiteXmlContentParticle _Source;

        internal LiteXmlChildrenContentSpec()
        { }

        public LiteXmlChildrenContentSpec(LiteXmlContentParticle source)
        { SetSource(source); }

        protected override void Accept(IElementVisitor visitor)
        {
            // Base content is visited first, then the particle is handed to the visitor itself
            // rather than traversed here.
            base.Accept(visitor);
            if (_Source != null)
                visitor.Visit(_Source);
        }

        IEnumerable<IElement> GetBaseAllChildren()
        {
            return base.GetAllChildren();
        }

        protected override IEnumerable<IElement> GetAllChildren()
        {
            // Base children come first; the particle is yielded last, and only when one is set.
            foreach (IElement child in GetBaseAllChildren())
                yield return child;
            if (_Source != null)
                yield return _Source;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteXmlChildrenContentSpec result = new LiteXmlChildrenContentSpec();
            result.CloneDataFrom(this, options);
            return result;
        }

        /// <summary>
        /// Base node data is copied here, and _Source is cloned into the copy.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteXmlChildrenContentSpec)) return;
            LiteXmlChildrenContentSpec reference = (LiteXmlChildrenContentSpec)source;
            // The particle is cloned with the same options and attached through SetSource, so the
            // copy owns its own particle; with no source particle the copy's stays null.
            if (reference._Source != null)
                SetSource((LiteXmlContentParticle)reference._Source.Clone(options));
        }

        protected void SetSource(LiteXmlContentParticle source)
        {
            // Assigning first and then setting the parent keeps the field and the particle's
            // parent link in step; a null argument just clears the field.
            _Source = source;
            if (_Source != null)
                _Source.SetParent(this);
        }
        public IXmlContentParticle Source
        {
            get { return _Source; }
            // The as cast turns any value that is not a LiteXmlContentParticle into null, so such
            // an assignment clears the source instead of throwing.
            set { SetSource(value as LiteXmlContentParticle); }
        }

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            // Matches by reference, so only the exact particle instance is swapped; a replacement
            // that is not a particle leaves Source null.
            if (_Source == oldElement)
            {
                SetSource(newElement as LiteXmlContentParticle);
                return;
            }
            base.ReplaceChild(oldElement, newElement);
        }

        public override XmlNodeType XmlNodeType 
        {
            get { return XmlNodeType.ChildrenContentSpec; }
        }
    }
    #endregion
    #region LiteXmlEmptyContentSpec
    [Serializable]
    class LiteXmlEmptyContentSpec : LiteXmlBaseContentSpec, IXmlEmptyContentSpec
    {
        public LiteXmlEmptyContentSpec() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteXmlEmptyContentSpec result = new LiteXmlEmptyContentSpec();
            result.CloneDataFrom(this, options);
            return result;
        }
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteXmlEmptyContentSpec)) return;
            LiteXmlEmptyContentSpec reference = (LiteXmlEmptyContentSpec)source;
        }
        /// <summary>
        /// Like the any spec, this override has an empty body and visits nothing.
        /// </summary>
        protected override void Accept(IElementVisitor visitor) { }

        public override XmlNodeType XmlNodeType 
        {
            get { return XmlNodeType.EmptyContentSpec; }
        }

    }
    #endregion
    #region LiteXmlMixedContentSpec
    /// <summary>
    /// Unlike the any and empty specs, this class keeps the inherited Accept, so base visiting
    /// still runs.
    /// </summary>
    [Serializable]
    class LiteXmlMixedContentSpec : LiteXmlBaseContentSpec, IXmlMixedContentSpec
    {
        public LiteXmlMixedContentSpec() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteXmlMixedContentSpec result = new LiteXmlMixedContentSpec();
            result.CloneDataFrom(this, options);
            return result;
        }
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteXmlMixedContentSpec)) return;
            LiteXmlMixedContentSpec reference = (LiteXmlMixedContentSpec)source;
        }
        public override XmlNodeType XmlNodeType 
        {
            get { return XmlNodeType.MixedContentSpec; }
        }
    }
    #endregion
    #region LiteXmlContentParticle
    /// <summary>
    /// Abstract and without members; a children spec's Source must be of this type or a subclass.
    /// </summary>
    [Serializable]
    abstract class LiteXmlContentParticle : LiteBaseXmlNode, IXmlContentParticle
    {
        protected LiteXmlContentParticle()
        {
        }
    }
    #endregion
    #region LiteXmlNamedContentParticle
    [Serializable]
    class LiteXmlNamedContentParticle : LiteBaseXmlNode, IXmlNamedContentParticle
    {
        /// <summary>
        /// The name owned by this particle; only SetParticleName assigns it, and it also sets the
        /// name's parent.
        /// </summary>
        LiteXmlName _ParticleName;
        public LiteXmlNamedContentParticle() { }

        protected override void Accept(IElementVisitor visitor)
        {
            // Base content is visited first, then the name object is passed to the visitor.
            base.Accept(visitor);
            if (_ParticleName != null)
                visitor.Visit(_ParticleName);
        }

        IEnumerable<IElement> GetBaseAllChildren()
        {
            return base.GetAllChildren();
        }

        protected override IEnumerable<IElement> GetAllChildren()
        {
            // Yields the base children, then the name if one is set.
            foreach (IElement child in GetBaseAllChildren())
                yield return child;
            if (_ParticleName != null)
                yield return _ParticleName;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override LiteElement Clone(ElementCloneOptions options)
        {
            LiteXmlNamedContentParticle result = new LiteXmlNamedContentParticle();
            result.CloneDataFrom(this, options);
            return result;
        }

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
        {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteXmlNamedContentParticle)) return;
            // SetParticleName assigns a clone of the source's name object and parents it to this
            // node, so source and copy each own their name instance.
            LiteXmlNamedContentParticle reference = source as LiteXmlNamedContentParticle;
            //Particle name
            if (reference != null && reference._ParticleName != null)
                SetParticleName((LiteXmlName)reference._ParticleName.Clone(options));
        }

        /// <summary>
        /// Uses a reference comparison, so only this particle's own name instance is replaced, and
        /// a replacement that is not a LiteXmlName clears the name.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
        {
            //Particle name
            if (_ParticleName == oldElement)
            {
                SetParticleName(newElement as LiteXmlName);
                return;
            }
            base.ReplaceChild(oldElement, newElement);
        }
        protected void SetParticleName(LiteXmlName name)
        {
            _ParticleName = name;
            if (_ParticleName != null)
                _ParticleName.SetParent(this);
        }
        /// <summary>
        /// Particle name
        /// </summary>
        public IXmlName ParticleName
        {
            // Read-only here; the name changes only through SetParticleName, which is protected.
            get { return _ParticleName; }
        }
        #region Properties
        public override XmlNodeType XmlNodeType 
        {
            get { return XmlNodeType.NamedContentParticle; }
        }
        #endregion
    }
    #endregion
}
