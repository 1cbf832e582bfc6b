/*
 * Starts asynchronous reference searches and turns the search callbacks into component events.
 * FindReferencesAsync packs the declaration and its scopes into an AsyncFarRequest, sets this
 * provider as the request's listener along with the caller's sync object, and passes the request
 * to the AsyncFarEngine singleton. Each explicit IAsyncFarListener method returns early when its
 * event has no subscriber. Otherwise it raises the event directly when the sync object is null, or
 * marshals it through that sync object. IsLanguageSupported reports true unless a
 * LanguageSupported handler decides otherwise.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public class AsyncFarProvider : ProviderBase, IAsyncFarListener
    {
        public AsyncFarProvider()
            : base()
        {
        }

        public AsyncFarProvider(IContainer container)
            : this()
        {
            // Adding the component to the container ties its disposal to the container's lifetime.
            container.Add(this);
        }

        void IAsyncFarListener.OnStart(ISynchronizeInvoke sync,IElement declaration)
        {
            // With no subscriber there is nothing to raise, and this check also keeps a null
            // delegate from reaching sync.Invoke.
            if (Start == null)
                return;
            if (sync == null)
                Start(this,declaration);
            else
                sync.Invoke(Start,new object[] { this, declaration} );
        }
        void IAsyncFarListener.OnReferenceFound(ISynchronizeInvoke sync, IElement reference)
        {
            if (ReferenceFound == null)
                return;
            if (sync == null)
                ReferenceFound(this, reference);
            else
                sync.Invoke(ReferenceFound, new object[] { this, reference });
        }
        void IAsyncFarListener.OnStop(ISynchronizeInvoke sync, IElementCollection references)
        {
            if (Stop == null)
                return;
            if (sync == null)
                Stop(this, references);
            else
                sync.Invoke(Stop, new object[] { this, references });
        }
        void IAsyncFarListener.OnAbort(ISynchronizeInvoke sync)
        {
            if (Abort == null)
                return;
            if (sync == null)
                Abort(this, EventArgs.Empty);
            else
                sync.Invoke(Abort, new object[] { this, EventArgs.Empty });
        }

        public void FindReferencesAsync(ISynchronizeInvoke sync, IElement scope, IElement declaration)
        {
            // A single scope is wrapped in a one-item collection so both overloads share the
            // collection-based path.
            IElementCollection scopes = new IElementCollection();
            scopes.Add(scope);
            FindReferencesAsync(sync, scopes, declaration);
        }

        public void FindReferencesAsync(ISynchronizeInvoke sync, IElementCollection scopes, IElement declaration)
        {
            AsyncFarRequest request = new AsyncFarRequest(declaration, scopes);
            // Because the listener is this provider, the request's callbacks come back through the
            // explicit interface methods above and surface as this provider's events.
            request.Listener = this;
            // A null sync object makes the events fire on whichever thread calls the listener
            // methods.
            request.SyncObject = sync;
            AsyncFarEngine.Instance.FindReferencesAsync(request);
        }

        [Category("ZenmeRix")]
        [Description("Fired when asynchronous search is started.")]
        public event FarStartHandler Start;
        [Category("ZenmeRix")]
        [Description("Fired when asynchronous search is stopped.")]
        public event FarStopHandler Stop;
        [Category("ZenmeRix")]
        [Description("Fired when new reference is found.")]
        public event FarReferenceFoundHandler ReferenceFound;
        [Category("ZenmeRix")]
        [Description("Fired when asynchronous search is aborted.")]
        public event EventHandler Abort;

        protected internal override string ExtensionCategory
        {
            get { return "AsyncFar"; }
        }

        public override bool IsLanguageSupported(string languageID)
        {
            // Without a handler every language is accepted.
            bool handled = true;
            if (LanguageSupported != null)
            {
                LanguageSupportedEventArgs e = GetLanguageSupportedArgs(languageID);
                LanguageSupported(e);
                // With a handler the answer is whatever it leaves in Handled, so a handler that
                // never sets it to true marks the language as unsupported.
                handled = e.Handled;
            }
            return handled;
        }
        [Category("ZenmeRix")]
        [Description("Handle this optional event if you want to restrict your string provider to one or more programming languages. If you do not handle this event, the ZenmeRix makes your string provider available in all programming languages.")]
        public event LanguageSupportedEventHandler LanguageSupported;
    }
}
