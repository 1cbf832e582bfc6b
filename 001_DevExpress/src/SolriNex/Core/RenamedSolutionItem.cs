/*
 * Extends a changed solution item with an array of new names, stored and returned exactly as the
 * caller passed it.
 */
namespace DevExpress.SolriNex.Core
{
    public class RenamedSolutionItem : ChangedSolutionItem
    {
        public RenamedSolutionItem(object obj, string name, string[] items, string[] newNames)
            : base(obj, name, items)
        {
            _NewNames = newNames;
        }
        private string[] _NewNames;

        public string[] NewNames
        {
            get { return _NewNames; }
        }
    }
}
