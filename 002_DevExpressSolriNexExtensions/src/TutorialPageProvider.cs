/*
 * Plug-in extension in the TutorialPage category that stores a tutorial page's tree path and an
 * HTML file value, with no behavior beyond holding them.
 */
using System.ComponentModel;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions
{
    #region TutorialPageProvider
    public class TutorialPageProvider : PlugInExtension
    {
        private string _HtmlFile;

        [Category("SolriNex"), Description("Path to this tutorial page in the treelist.")]
        public string TutorialPath
        {
            // TutorialPath reads and writes _Name, a field this class uses but does not declare.
            get { return _Name; }
            set { _Name = value; }
        }

        protected override string ExtensionCategory
        {
            get { return "TutorialPage"; }
        }

        /// <summary>
        /// Stored as given; nothing here checks the value or that the file exists.
        /// </summary>
        public string HtmlFile
        {
            get { return _HtmlFile; }
            set { _HtmlFile = value; }
        }

        #endregion
    };
}
