/*
 * Carries a name-value parameter collection to a tutorial content handler and brings back the
 * string the handler puts in Result.
 */
using System;
using System.Collections.Specialized;

namespace DevExpress.SolriNex.Extensions
{
    #region TutorialContentEventArgs
    public class TutorialContentEventArgs : EventArgs
    {
        private string _Result;
        /// <summary>
        /// The initial empty collection is replaced by the constructor argument, so Params is
        /// whatever the caller passed, null included.
        /// </summary>
        private NameValueCollection _Params = new NameValueCollection();

        public TutorialContentEventArgs(NameValueCollection aParams)
        {
            _Params = aParams;
        }

        public NameValueCollection Params
        {
            get { return _Params; }
        }

        /// <summary>
        /// Stays null until a handler sets it.
        /// </summary>
        public string Result
        {
            get { return _Result; }
            set { _Result = value; }
        }
        #endregion
    }
}
