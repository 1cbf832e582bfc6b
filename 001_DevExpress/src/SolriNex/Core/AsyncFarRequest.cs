/*
 * Holds one reference search: the target declaration, the scopes to search, the listener for
 * results and an optional synchronization object. Scopes has no setter, so callers fill the
 * collection it returns.
 */
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public class AsyncFarRequest
    {
        IElement _Target = null;
        IElementCollection _Scopes = null;
        ISynchronizeInvoke _SyncObject = null;
        IAsyncFarListener _Listener = null;

        public AsyncFarRequest()
        {
        }

        public AsyncFarRequest(IElement target, IElementCollection scopes)
            : this()
        {
            _Target = target;
            _Scopes = scopes;
        }

        public IElement Target
        {
            get { return _Target; }
            set { _Target = value; }
        }

        public IElementCollection Scopes
        {
            get
            {
                // The collection is created on first access, so Scopes is never null even after
                // the parameterless constructor, and callers can add to it directly.
                if (_Scopes == null)
                    _Scopes = new IElementCollection();
                return _Scopes;
            }
        }

        public IAsyncFarListener Listener
        {
            get { return _Listener; }
            set { _Listener = value; }
        }

        public ISynchronizeInvoke SyncObject
        {
            get { return _SyncObject; }
            set { _SyncObject = value; }
        }
    }
}
