/*
 * Maps margin names to margins for one view, with at most one margin per name. Adding under an
 * existing name replaces the entry. Removal or membership by margin succeeds only for the exact
 * stored instance, while removal by name ignores identity.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.ZenmeRix.Margins {
    public class MarginSet {
        private Dictionary<String, IComplexMarginPart> _Margins;
        public MarginSet() {
            _Margins = new Dictionary<String, IComplexMarginPart>();
        }
        private String[] GetMarginNames() {
            if (_Margins == null)
                return new string[0];
            String[] names = new String[_Margins.Count];
            _Margins.Keys.CopyTo(names, 0);
            return names;
        }
        private IComplexMarginPart GetMargin(String name) {
            IComplexMarginPart margin;
            if (_Margins.TryGetValue(name, out margin))
                return margin;
            return null;
        }
        public void Add(IComplexMarginPart margin) {
            if (margin == null)
                return;
            // A null Name makes the dictionary throw ArgumentNullException.
            string name = margin.Name;
            if (_Margins.ContainsKey(name)) {
                _Margins[name] = margin;
                return;
            }
            _Margins.Add(name, margin);
        }
        public void Remove(IComplexMarginPart margin) {
            // A different object with the same name is not removed, so the margin stored under
            // that name stays.
            if (!Contains(margin))
                return;
            Remove(margin.Name);
        }
        public void Remove(String name) {
            if (name == null)
                return;
            if (_Margins.ContainsKey(name)) 
                _Margins.Remove(name);
        }
        public Boolean Contains(IComplexMarginPart margin) {
            if (margin == null)
                return false;
            string name = margin.Name;
            IComplexMarginPart existMargin;
            if (!_Margins.TryGetValue(name, out existMargin))
                return false;
            // Reference comparison, not equality: a margin equal to the stored one but not the
            // same object gives false.
            return object.ReferenceEquals(existMargin, margin);
        }
        public void Clear() {
            _Margins.Clear();
        }

        /// <summary>
        /// Each read copies the keys into a new array, so later changes to the set do not show in
        /// it.
        /// </summary>
        public String[] MarginNames { get { return GetMarginNames(); } }
        public Int32 Count { get { return _Margins.Count; } }
        /// <summary>
        /// A missing name returns null instead of throwing.
        /// </summary>
        public IComplexMarginPart this[String name] { get { return GetMargin(name); } }
    }
}
