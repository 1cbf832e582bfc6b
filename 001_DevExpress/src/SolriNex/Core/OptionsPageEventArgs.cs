/*
 * Options-page event data in three layers: the page; then the page's storage, fetched once from
 * SolriNex.Options.GetStorage at construction; then a close-after-commit flag.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    public class OptionsPageEventArgs : EventArgs {
        private OptionsPage _Page;
        internal OptionsPageEventArgs(OptionsPage page) { _Page = page; }

        public OptionsPage Page { get { return _Page; } }
    }

    public class OptionsPageStorageEventArgs : OptionsPageEventArgs {
        private DecoupledStorage _Storage;
        internal OptionsPageStorageEventArgs(OptionsPage page)
            : base(page) { _Storage = SolriNex.Options.GetStorage(page); }

        /// <summary>
        /// Does nothing when GetStorage returned null.
        /// </summary>
        internal void UpdateStorage() {
            if (_Storage != null)
                _Storage.UpdateStorage();
        }

        public DecoupledStorage Storage { get { return _Storage; } }

    }

    public class CommitChangesEventArgs : OptionsPageStorageEventArgs {
        private bool _CloseAfterCommitChanges = true;
        public CommitChangesEventArgs(OptionsPage page)
            : base(page) { }

        public bool CloseAfterCommitChanges {
            get { return _CloseAfterCommitChanges; }
            // Setting true is ignored, so the flag starts true and, once cleared to false, stays
            // false for this instance.
            set { if (value) return; _CloseAfterCommitChanges = value; }
        }
    }
}
