/*
 * Represents a CSS rule as page-style data from the base class plus an ordered list of selector
 * elements, each parented to the rule when added. The selector list is created lazily, so a rule
 * with no selectors may hold a null field; SelectorCount and the traversal methods treat that as
 * empty. Cloning, visiting, child enumeration and binary serialization each run the base-class
 * step first and then handle the selectors, so ReadData must consume data in the same order
 * WriteData produced it.
 */
using System;
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
    internal class LiteCssStyleRule : LiteCssPageStyle, ICssStyleRule {
        /// <summary>
        /// Null until a selector is added or the rule is cloned from another rule; access through
        /// Selectors to get a collection created on demand.
        /// </summary>
        private LiteCssSelectorCollection _Selectors;

        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null)
                return;

            base.CloneDataFrom(source, options);

            LiteCssStyleRule liteSource = source as LiteCssStyleRule;
            if (liteSource == null)
                return;

            // Once the source is a style rule, the clone gets its own collection, an empty one
            // when the source had no selectors, rather than reusing the source's list.
            _Selectors = new LiteCssSelectorCollection();

            if (liteSource._Selectors == null)
                return;

            foreach (LiteCssSelector selector in liteSource._Selectors) {
                // Each selector is cloned and attached through AddSelector so its parent becomes
                // the new rule; a clone that is not a LiteCssSelector arrives as null and is
                // skipped.
                AddSelector(selector.Clone() as LiteCssSelector);
            }
        }

        protected override void Accept(IElementVisitor visitor) {
            base.Accept(visitor);

            if (SelectorCount > 0)
                foreach (IElement element in _Selectors) 
                    visitor.Visit(element);
        }

        protected override IEnumerable<IElement> GetAllChildren() {
            IEnumerable<IElement> children = base.GetAllChildren();
            foreach (IElement element in children)
                yield return element;

            // SelectorCount is zero for both a null and an empty list, so _Selectors is never
            // touched when null and only the base-class children are yielded.
            if (SelectorCount == 0)
                yield break;

            foreach (IElement element in _Selectors)
                yield return element;
        }


        public override LiteElement Clone(ElementCloneOptions options) {
            LiteCssStyleRule result = new LiteCssStyleRule();
            result.CloneDataFrom(this, options);
            return result;
        }

        public void AddSelector(LiteCssSelector selector) {
            if (selector == null)
                return;

            selector.SetParent(this);
            Selectors.Add(selector);

        }

        public override void ReadData(BinaryReader reader) {
            base.ReadData(reader);
            this.ReadElements<LiteCssSelectorCollection>(ref _Selectors, reader, FirstSourceFile);
        }

        public override void WriteData(BinaryWriter writer) {
            base.WriteData(writer);
            LiteElement.Write(writer, _Selectors);
        }

        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            if (_Selectors == null) {
                base.ReplaceChild(oldElement, newElement);
                return;
            }
            int foundSelector = _Selectors.IndexOf(oldElement);
            if (foundSelector < 0) {
                base.ReplaceChild(oldElement, newElement);
                return;
            }
            // A null replacement is not stored in the selector slot; the request goes to the base
            // class instead.
            if (newElement == null) {
                base.ReplaceChild(oldElement, newElement);
                return;
            }
            _Selectors[foundSelector] = newElement;
        }


        public override LanguageElementType ElementType { get { return LanguageElementType.CssStyleRule; } }

        public LiteCssSelectorCollection Selectors {
            get {
                if (_Selectors == null)
                    _Selectors = new LiteCssSelectorCollection();
                return _Selectors;
            }
        }

        public int SelectorCount {
            get {
                if (_Selectors == null)
                    return 0;
                else
                    return _Selectors.Count;
            }
        }

        ICssSelectorCollection ICssStyleRule.Selectors {
            get {
                return _Selectors;
            }
        }
    }
}
