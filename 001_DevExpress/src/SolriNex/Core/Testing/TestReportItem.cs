using System;

namespace DevExpress.SolriNex.Core.Testing
{
	/// <summary>
	/// Represents an item of a test report.
	/// </summary>
    [Serializable]
    public class TestReportItem
    {
        private string _Name;
        private string _Log;
        private TestState _Status;
        private TestReportItemCollection _Items;

        public TestReportItem( string name)
        {
            _Name = name;
            _Items = new TestReportItemCollection();
            _Status = TestState.Pending;
            _Log = String.Empty;
        }
        /// <summary>
        /// Gets or sets the log of the test.
        /// </summary>
        public string Log
        {
            get { return _Log; }
            set { _Log = value; }
        }
        /// <summary>
        /// Gets or sets the state of the test.
        /// </summary>
        public TestState Status
        {
            get { return _Status; }
            set { _Status = value; }
        }
        /// <summary>
        /// Gets or sets the name of the test.
        /// </summary>
        public string Name
        {
            get { return _Name; }
            set
            {
                if (this._Name == value) return;
                this._Name = value;
            }
        }
        /// <summary>
        /// Gets the child items.
        /// </summary>
        public TestReportItemCollection Items
        {
            get { return _Items; }
        }
        /// <summary>
        /// Returns a <see langword="string"/> that represents the current <see cref="TestReportItem"/>.
        /// </summary>
        /// <returns>A <see langword="string"/> that represents the current <see cref="TestReportItem"/>.</returns>
        public override string ToString()
        {
            return _Name;
        }

        /// <summary>
        /// Converts to string with nodes.
        /// </summary>
        public string ToStringWithNodes(string separator)
        {
            string result = "";
            // Writes the name and the log, each followed by CRLF. Each deeper level doubles the
            // separator, so with "-" the levels get "-", "--", "----".
            result += separator + _Name + "\r\n" + _Log + "\r\n";
            foreach (TestReportItem item in Items)
            {
                result += item.ToStringWithNodes(separator + separator);
            }
            return result;
        }
        /// <summary>
        /// Clones this instance.
        /// </summary>
        /// <returns>The clone of this instance.</returns>
        public TestReportItem Clone()
        {
            TestReportItem item = new TestReportItem(Name);
            item.Status = Status;
            item.Log = Log;
            // A shallow copy: the clone's Items holds the same child objects as this item, not
            // copies of them.
            item.Items.AddRange(Items);
            return item;
        }
    }
}
