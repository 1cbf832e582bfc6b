/*
 * Holds the display statistics of one hint: its enabled flag, how often it was requested, its
 * display limit and whether that limit counts per session. Load reads these values from a section
 * named after the parent section and the hint name, and records the loaded count as the session
 * baseline. Save writes the values back, and DisplayWithinLimits compares either the total count
 * or the per-session count with the limit.
 */
using DevExpress.SolriNex.Diagnostics.Core;

namespace DevExpress.SolriNex.Core {
    public class HintStats {
        private int _ExecutionCount;
        private bool _Enabled;
        private bool _PerSessionDisplayLimits;
        private string _Name;
        private int _DisplayLimit;
        /// <summary>
        /// Count at load time; it is zero for entries made by the constructor, so for those entries
        /// the per-session count equals the total.
        /// </summary>
        private int _ExecutionCountAtStartup;

        public HintStats(string name) {
            ExecutionCount = 0;
            Name = name;
            Enabled = true;
        }

        public void Save(DecoupledStorage storage, string sectionName) {
            string fullSectionName;
            // An empty section name stores the entry under its bare name; otherwise section
            // "Group" and name "Hint" give "Group.Hint".
            if(sectionName != "")
                fullSectionName = sectionName + "." + _Name;
            else
                fullSectionName = _Name;
            storage.WriteBoolean(fullSectionName, "Enabled", Enabled);
            storage.WriteInt32(fullSectionName, "ExecutionCount", ExecutionCount);
            storage.WriteInt32(fullSectionName, "DisplayLimit", DisplayLimit);
            storage.WriteBoolean(fullSectionName, "PerSessionDisplayLimits", PerSessionDisplayLimits);
        }

        public static HintStats Load(DecoupledStorage storage, string sectionName, string name) {
            HintStats hintStats = new HintStats(name);
            string fullSectionName = sectionName + "." + name;
            hintStats.Enabled = storage.ReadBoolean(fullSectionName, "Enabled", true);
            hintStats.ExecutionCount = storage.ReadInt32(fullSectionName, "ExecutionCount", 0);
            hintStats.DisplayLimit = storage.ReadInt32(fullSectionName, "DisplayLimit", 0);
            hintStats.PerSessionDisplayLimits = storage.ReadBoolean(fullSectionName, "PerSessionDisplayLimits", false);
            // Baseline for ExecutionCountThisSession: a loaded count of 10 followed by two more
            // requests gives 2 for this session.
            hintStats._ExecutionCountAtStartup = hintStats._ExecutionCount;
            return hintStats;
        }

        /// <summary>
        /// Returns true if hint should be displayed depending on its display count limit.
        /// </summary>
        public bool DisplayWithinLimits() {
            // A limit of zero or below means no limit. The comparison is inclusive, so with a
            // limit of 3 a count of 3 still shows and a count of 4 does not.
            if(DisplayLimit <= 0)
                return true;
            if(PerSessionDisplayLimits)
                return ExecutionCountThisSession <= DisplayLimit;
            return ExecutionCount <= DisplayLimit;
        }

        public int ExecutionCount {
            get { return _ExecutionCount; }
            set { _ExecutionCount = value; }
        }
        /// <summary>
        /// Gets the number of times a hint was presented to a user while 
        /// he/she was using the current session of Visual Studio.
        /// </summary>
        public int ExecutionCountThisSession {
            get { return _ExecutionCount - _ExecutionCountAtStartup; }
        }
        public int DisplayLimit {
            get { return _DisplayLimit; }
            set { _DisplayLimit = value; }
        }
        public bool Enabled {
            get { return _Enabled; }
            set { _Enabled = value; }
        }
        public string Name {
            get { return _Name; }
            set { _Name = value; }
        }
        public bool PerSessionDisplayLimits {
            get { return _PerSessionDisplayLimits; }
            set { _PerSessionDisplayLimits = value; }
        }
    }
}
