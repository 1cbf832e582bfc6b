/*
 * Immutable progress snapshot: the file being analysed and a percentage, both set in the
 * constructor and exposed read-only.
 */
namespace DevExpress.SolriNex.Core {
    public class WideAnalysisProgressInfo {
        string _ActiveFile;
        int _Percent;

        public WideAnalysisProgressInfo(string activeFile, int percent) {
            _ActiveFile = activeFile;
            _Percent = percent;
        }

        public string ActiveFile { get { return _ActiveFile; } }
        public int Percent { get { return _Percent; } }
    }
}
