/*
 * Keeps per-feature and per-hint display statistics for a hint service and decides whether a given
 * hint may be shown. A FeatureHintManager holds FeatureGroups, which in turn hold HintStats; it is
 * loaded lazily from the "Hinting" storage under the section name the derived class supplies.
 * GetFeatureGroup and GetHintStats create missing entries the first time they are asked for them.
 * HintIsEnabled checks the group flag, the hint flag, the service flag and the display limit in
 * turn, and FinalizeService writes the statistics back to storage.
 */
namespace DevExpress.SolriNex.Core {
    using System.ComponentModel;
    using DevExpress.SolriNex.Diagnostics.Core;

    public abstract class HintServicesBase : Service {
        /// <summary>
        /// Service-wide switch; HintIsEnabled checks it only after raising the execution count.
        /// </summary>
        private bool _Enabled; 
        private FeatureHintManager _HintManager;

        public abstract string GetStatsSectionName();

        internal HintServicesBase() : base() {
        }
        
        protected internal override void InitializeService(InitializeCause cause) {
        }

        protected internal override void FinalizeService(FinalizeCause cause) {
            // Reading HintManager loads the manager if it was never loaded, so the statistics are
            // saved whenever loading yields a manager.
            if(HintManager != null)
                SaveHintManagerSettings();
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void InitializeHintManager() {
            // Replaces any manager already loaded, so counts that were not saved are lost.
            using(DecoupledStorage storage = SolriNex.Options.GetStorage("Hinting", GetStatsSectionName()))
                _HintManager = FeatureHintManager.Load(storage);
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public void SaveHintManagerSettings() {
            if(_HintManager != null) {
                using(DecoupledStorage storage = SolriNex.Options.GetStorage("Hinting", GetStatsSectionName()))
                    _HintManager.Save(storage);
            }
        }


        [EditorBrowsable(EditorBrowsableState.Never)]
        public HintStats GetHintStats(FeatureGroup featureGroup, HintBase hint) {
            // An existing entry keeps its stored limit and per-session flag; only a newly created
            // entry copies them from the hint.
            HintStats hintStats = featureGroup.Find(hint.ID);
            if(hintStats == null) {
                hintStats = new HintStats(hint.ID);
                hintStats.DisplayLimit = hint.DisplayLimit;
                hintStats.PerSessionDisplayLimits = hint.ResetDisplayCountOnStartup;
                featureGroup.Add(hintStats);
            }
            return hintStats;
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public FeatureGroup GetFeatureGroup(HintBase hint) {
            string featureName = hint.Feature;
            // Hints that have no feature name share the "Uncategorized" group.
            if(featureName == null)
                featureName = "Uncategorized";

            FeatureGroup featureGroup = HintManager.Find(featureName);
            if(featureGroup == null) {
                featureGroup = new FeatureGroup(featureName);
                // A new group takes the colour of the hint that first created it.
                featureGroup.Color = hint.Color;
                HintManager.Add(featureGroup);
            }
            return featureGroup;
        }


        /// <summary>
        /// Order matters here: a disabled group or disabled hint returns false without being
        /// counted, but once both pass, the count rises even if the service is disabled. Example:
        /// with DisplayLimit 3 and no earlier calls, the first three calls return true and the
        /// fourth returns false, because the count is raised before DisplayWithinLimits compares it
        /// with the limit.
        /// </summary>
        public bool HintIsEnabled(HintBase hint) {
            if(hint == null)
                return false;
            FeatureGroup featureGroup = GetFeatureGroup(hint);
            if(!featureGroup.Enabled)
                return false;
            HintStats hintStats = GetHintStats(featureGroup, hint);
            if(!hintStats.Enabled)
                return false;
            hintStats.ExecutionCount++;
            if(!_Enabled)
                return false;
            return hintStats.DisplayWithinLimits();
        }

        public void DisableHint(HintBase hint) {
            if(hint == null)
                return;
            FeatureGroup featureGroup = GetFeatureGroup(hint);
            // A disabled group leaves the hint's own flag unchanged.
            if(!featureGroup.Enabled)
                return;
            HintStats hintStats = GetHintStats(featureGroup, hint);
            if(hintStats.Enabled)
                hintStats.Enabled = false;
        }

        public void DisableHintFeatureGroup(HintBase hint) {
            if(hint == null)
            return;
            FeatureGroup featureGroup = GetFeatureGroup(hint);
            // Acts only on an enabled group; it then clears the group flag and the flag of every
            // statistics entry in the group.
            if(featureGroup.Enabled) {
                featureGroup.Enabled = false;
                for(int i = 0; i < featureGroup.Count; i++) {
                    HintStats hintStats = featureGroup[i];
                    if (hintStats.Enabled)
                        hintStats.Enabled = false;
                }
            }
        }

        public bool Enabled {
            get { return _Enabled; }
            set { _Enabled = value; }
        }


        [EditorBrowsable(EditorBrowsableState.Never)]
        public FeatureHintManager HintManager {
            // Loads the manager on first access.
            get {
                if(_HintManager == null)
                    InitializeHintManager();
                return _HintManager;
            }
        }

    }

}
