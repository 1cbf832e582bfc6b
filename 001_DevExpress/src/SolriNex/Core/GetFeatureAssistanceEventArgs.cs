/*
 * Passes the name of an HTML file to handlers, who may replace it through the setter; the
 * constructor stores the value as given.
 */
using System;
using System.Windows.Forms;
using DevExpress.SolriNex.Win32;
using Drawing = System.Drawing;

namespace DevExpress.SolriNex.Core
{
    public class GetFeatureAssistanceEventArgs : EventArgs
    {
        private string _HtmlFileName;
        public GetFeatureAssistanceEventArgs(string htmlFileName)
        {
            _HtmlFileName = htmlFileName;
        }

        public string HtmlFileName { get { return _HtmlFileName; } set { _HtmlFileName = value; } }
    }
}
