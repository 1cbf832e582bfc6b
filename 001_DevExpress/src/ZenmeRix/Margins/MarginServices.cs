/*
 * Keeps a MarginSet per TextView so that named margins can be registered, looked up and
 * unregistered. Adding, removing and querying left, right and bottom margins are forwarded to an
 * IMarginsEngine. The dictionary belongs to each service instance, but the engine sits in a static
 * field. Setting Engine on any instance therefore changes it for all, and FinalizeService clears
 * it for all. With no engine, the forwarding members return null or false or do nothing.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.ZenmeRix.Margins {
    public class MarginServices : Service {
        private const String ExtensionName = "Margins";
        private Dictionary<TextView, MarginSet> _Margins;
        private static IMarginsEngine _Engine;
        public MarginServices() {
            _Margins = new Dictionary<TextView, MarginSet>();
        }
        protected internal override void InitializeService(InitializeCause cause) {
        }
        protected internal override void FinalizeService(FinalizeCause cause) {
            _Engine = null;
        }
        protected internal override String Name { get { return ExtensionName; } }
        
        /// <summary>
        /// Creates the view's set on first use; a null view yields null.
        /// </summary>
        private MarginSet AddSetIfNeeded(TextView view) {
            if (view == null)
                return null;
            MarginSet set;
            if (_Margins.TryGetValue(view, out set))
                return set;
            set = new MarginSet();
            _Margins.Add(view, set);
            return set;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void RegisterMargin(TextView view, IComplexMarginPart margin) {
            if (view == null || margin == null)
                return;
            MarginSet set = AddSetIfNeeded(view);
            if (set == null)
                return;
            // A margin with the same Name as one already in the set replaces it.
            set.Add(margin);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void UnregisterMargin(IComplexMarginPart margin) {
            // Only the first set holding this exact instance is changed. The break also ends the
            // foreach after an emptied set is removed, since the next step of enumerating the
            // changed dictionary would throw InvalidOperationException.
            IEnumerable<TextView> views = _Margins.Keys;
            MarginSet set;
            foreach (TextView view in views) {
                set = _Margins[view];
                if (set.Contains(margin)) {
                    set.Remove(margin);
                    // Empty sets are removed, so views with no margins keep no entry.
                    if (set.Count == 0) {
                        _Margins.Remove(view);
                    }
                    break;
                }
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void UnregisterMargin(TextView view, String name) {
            if (view == null)
                return;
            MarginSet set;
            if (!_Margins.TryGetValue(view, out set))
                return;
            // Removes whatever margin is stored under the name, unlike the other overload, which
            // needs the same object.
            set.Remove(name);
            if (set.Count == 0) {
                _Margins.Remove(view);
            }
        }

        public IComplexMarginPart AddLeftMargin(TextView view) {
            if (Engine == null)
                return null;
            return Engine.AddLeftMargin(view);
        }
        public IComplexMarginPart AddRightMargin(TextView view) {
            if (Engine == null)
                return null;
            return Engine.AddRightMargin(view);
        }
        public IComplexMarginPart AddBottomMargin(TextView view) {
            if (Engine == null)
                return null;
            return Engine.AddBottomMargin(view);
        }
        public void RemoveLeftMargin(TextView view) {
            if (Engine == null)
                return;
            Engine.RemoveLeftMargin(view);
        }
        public void RemoveRightMargin(TextView view) {
            if (Engine == null)
                return;
            Engine.RemoveRightMargin(view);
        }
        public void RemoveBottomMargin(TextView view) {
            if (Engine == null)
                return;
            Engine.RemoveBottomMargin(view);
        }
        public Boolean HasLeftMargin(TextView view) {
            if (Engine == null)
                return false;
            return Engine.HasLeftMargin(view);
        }
        public Boolean HasRightMargin(TextView view) {
            if (Engine == null)
                return false;
            return Engine.HasRightMargin(view);
        }
        public Boolean HasBottomMargin(TextView view) {
            if (Engine == null)
                return false;
            return Engine.HasBottomMargin(view);
        }
        public IComplexMarginPart FindMargin(TextView view, String name) {
            if (view == null)
                return null;
            MarginSet set;
            if (!_Margins.TryGetValue(view, out set))
                return null;
            // Null when the view has no set or the name is missing.
            return set[name];
        }
        public IMarginsEngine Engine {
            get { return _Engine; }
            set { _Engine = value; }
        }
    }
}
