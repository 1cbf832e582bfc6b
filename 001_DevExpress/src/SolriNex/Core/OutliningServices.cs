/*
 * Service registered under the name Outlining, with no state of its own; every method forwards one
 * fixed command, a shared command-group GUID plus a numeric ID, to SolriNex.Command.Execute.
 */
namespace DevExpress.SolriNex.Core {
    public sealed class OutliningServices : Service {
        /// <summary>
        /// The internal constructor limits creation to this assembly.
        /// </summary>
        internal OutliningServices() {
        }

        protected internal override string Name {
            get { return "Outlining"; }
        }

        /// <summary>
        /// The methods differ only in the numeric ID passed with the shared GUID.
        /// </summary>
        public void Toggle() {
            SolriNex.Command.Execute("{1496A755-94DE-11D0-8C3F-00C04FC2AAE2}", 129);
        }

        public void ToggleAll() {
            SolriNex.Command.Execute("{1496A755-94DE-11D0-8C3F-00C04FC2AAE2}", 130);
        }

        public void CollapseToDefinitions() {
            SolriNex.Command.Execute("{1496A755-94DE-11D0-8C3F-00C04FC2AAE2}", 133);
        }

        public void StartAutomatic() {
            SolriNex.Command.Execute("{1496A755-94DE-11D0-8C3F-00C04FC2AAE2}", 144);
        }

        public void CollapseSelection() {
            SolriNex.Command.Execute("{1496A755-94DE-11D0-8C3F-00C04FC2AAE2}", 128);
        }

        public void ExpandCurrent() {
            SolriNex.Command.Execute("{1496A755-94DE-11D0-8C3F-00C04FC2AAE2}", 132);
        }

        public void Stop() {
            SolriNex.Command.Execute("{1496A755-94DE-11D0-8C3F-00C04FC2AAE2}", 131);
        }

    }
}
