/*
 * Holds one settable flag, false until set, for whether the text-changed event is extended;
 * Manager creates one instance on demand.
 */
namespace DevExpress.SolriNex.VSCore
{
    public class VSExtensionsManager
    {
        bool _TextChangedEventIsExtended = false;
        
        public VSExtensionsManager()
        { }

        public bool TextChangedEventIsExtended
        {
            get { return _TextChangedEventIsExtended; }
            set { _TextChangedEventIsExtended = value; }
        }
    }
}
