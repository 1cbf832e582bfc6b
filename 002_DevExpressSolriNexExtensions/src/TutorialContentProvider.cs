/*
 * Plug-in extension in the TutorialContent category that names a piece of content and passes
 * requests for it to GetContent handlers. DoGetContent forwards the caller's args, and the caller
 * then reads back whatever the handlers wrote into them.
 */
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions
{
    #region TutorialContentProvider
    public class TutorialContentProvider : PlugInExtension
    {
        protected override string ExtensionCategory
        {
            get { return "TutorialContent"; }
        }

        /// <summary>
        /// ContentName is kept in _Name, which this class reads and writes but does not declare.
        /// </summary>
        public string ContentName
        {
            get { return _Name; }
            set { _Name = value; }
        }

        public void DoGetContent(TutorialContentEventArgs ea)
        {
            // Without a handler nothing is raised and the args come back unchanged.
            if (GetContent != null)
                GetContent(this, ea);
        }

        public event TutorialContentEventHandler GetContent;

        #endregion
    };
}
