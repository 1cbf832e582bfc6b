/*
 * Keeps a document's named adornment holders and its registered decorators, and copies holder
 * contents into the document's open text views. The public add, remove and set methods find a
 * holder by name and group their changes between the holder's BeginUpdate and EndUpdate. Holders
 * report changes through their Changed event. ehHolderChanged handles that event by removing, then
 * adding, the matching view adornments in every view returned by GetTextViews(false), with each
 * view's work wrapped in BeginAdornmentsHostUpdate and EndAdornmentsHostUpdate. AddViewAdornments
 * fills a newly attached view from every holder, and Close clears the holders, detaches the
 * handler and closes the decorators.
 */
namespace DevExpress.ZenmeRix.Adornments
{
    using System;
    using System.Collections.Generic;
    using DevExpress.SolriNex.Core;

    public class DocumentAdornmentsHost
    {
        private TextDocument _Document;
        /// <summary>
        /// Holders keyed by holder name. RegisterHolder refuses a second holder with a name that is
        /// already present, and Close sets this field to null.
        /// </summary>
        private Dictionary<string, DocumentAdornmentsHolder> _AdornmentHolders;
        /// <summary>
        /// Decorators in registration order, with duplicates kept. Close calls Close on each one
        /// and then sets this field to null.
        /// </summary>
        private List<AdornmentDecorator> _AdornmentDecorators;

        public DocumentAdornmentsHost(TextDocument document)
        {
            _Document = document;
            _AdornmentHolders = new Dictionary<string, DocumentAdornmentsHolder>();
            _AdornmentDecorators = new List<AdornmentDecorator>();
        }

        /// <summary>
        /// Attached to each holder by RegisterHolder, and ignores senders that are not a
        /// DocumentAdornmentsHolder. Removals are applied before additions, so an item that is both
        /// removed and added in one change ends up present in the views.
        /// </summary>
        void ehHolderChanged(object sender, NamedDataDictionaryChangedEventArgs<TextDocumentAdornment> args)
        {
            DocumentAdornmentsHolder holder = sender as DocumentAdornmentsHolder;
            if (holder == null)
                return;
            ProcessRemovedItems(holder.Name, args.RemovedItems);
            ProcessAddedItems(holder.Name, args.AddedItems);
        }
        /// <summary>
        /// For each open view, removes the view adornments that each removed document adornment
        /// holds. item.Adornments is copied into a list first, so the view works on a snapshot
        /// rather than on the live collection.
        /// </summary>
        void ProcessRemovedItems(string holder, IEnumerable<TextDocumentAdornment> items)
        {
            TextView[] views = Document.GetTextViews(false);
            foreach (TextView tv in views)
            {
                // The finally makes EndAdornmentsHostUpdate run even if a removal throws, so each
                // BeginAdornmentsHostUpdate stays paired with its end call.
                tv.BeginAdornmentsHostUpdate();
                try
                {
                    foreach (TextDocumentAdornment item in items)
                    {
                        List<TextViewAdornment> adornments = new List<TextViewAdornment>(item.Adornments);
                        tv.RemoveAdornments(adornments);
                    }
                }
                finally
                {
                    tv.EndAdornmentsHostUpdate();
                }
            }
        }
        /// <summary>
        /// The view adornment comes from RegisterAdornmentForView. A null result means nothing is
        /// added to this view; otherwise the adornment is filed in the view under the holder name.
        /// </summary>
        void AddAdornmentToView(string holder, TextView view, TextDocumentAdornment item)
        {
            TextViewAdornment adornment = item.RegisterAdornmentForView(view);
            if (adornment == null)
                return;
            view.AddAdornment(holder, adornment);
        }
        /// <summary>
        /// Counterpart of ProcessRemovedItems: every added document adornment is offered to every
        /// open view, with one update batch per view.
        /// </summary>
        void ProcessAddedItems(string holder, IEnumerable<TextDocumentAdornment> items)
        {
            TextView[] views = Document.GetTextViews(false);
            foreach (TextView tv in views)
            {
                tv.BeginAdornmentsHostUpdate();
                try
                {
                    foreach (TextDocumentAdornment item in items)
                        AddAdornmentToView(holder, tv, item);
                }
                finally
                {
                    tv.EndAdornmentsHostUpdate();
                }
            }
        }

        /// <summary>
        /// Visits every document adornment in the holder for a single view adornment, so the
        /// caller's loop costs the holder's size times the number of view adornments passed.
        /// </summary>
        void RemoveViewAdornments(DocumentAdornmentsHolder holder, TextViewAdornment adornment)
        {
            IEnumerable<TextDocumentAdornment> adornments = holder.GetAllAdornments();
            foreach (TextDocumentAdornment item in adornments)
                item.UnregisterViewAdornment(adornment);
        }
        void ClearAdornmentsByOwner(DocumentAdornmentsHolder holder, IAdornmentOwner owner)
        {
            holder.RemoveAdornments(owner);
        }
        /// <summary>
        /// Collects the owners of the incoming adornments and removes those owners' adornments from
        /// the holder. It returns quietly when the list or its owner set is null.
        /// </summary>
        void ClearAdornmentsByOwner(DocumentAdornmentsHolder holder, AdornmentList adornments)
        {
            if (adornments == null)
                return;
            IEnumerable<IAdornmentOwner> owners = adornments.GetAdornmentOwners();
            if (owners == null)
                return;
            holder.RemoveAdornments(owners);
        }
        /// <summary>
        /// Runs the owner removal inside one holder update batch. The finally keeps BeginUpdate and
        /// EndUpdate paired if the removal throws.
        /// </summary>
        void RemoveAdornments(DocumentAdornmentsHolder holder, IAdornmentOwner owner)
        {
            if (holder == null)
                return;
            holder.BeginUpdate();
            try
            {
                ClearAdornmentsByOwner(holder, owner);
            }
            finally
            {
                holder.EndUpdate();
            }
        }
        /// <summary>
        /// Replaces content for one holder. It first removes adornments belonging to the owners
        /// found in the new list, then adds the list's TextDocumentAdornment entries and skips
        /// other AdornmentBase kinds. Both steps run in one update batch, and the early return on a
        /// null list still reaches EndUpdate through the finally.
        /// </summary>
        void SetAdornments(DocumentAdornmentsHolder holder, AdornmentList adornments)
        {
            if (holder == null)
                return;
            holder.BeginUpdate();
            try
            {
                ClearAdornmentsByOwner(holder, adornments);
                if (adornments == null)
                    return;
                foreach (AdornmentBase adornment in adornments)
                {
                    TextDocumentAdornment textAdornment = adornment as TextDocumentAdornment;
                    if (textAdornment != null)
                        holder.AddAdornment(textAdornment);
                }
            }
            finally
            {
                holder.EndUpdate();
            }
        }
        /// <summary>
        /// Filters an AdornmentList down to its TextDocumentAdornment entries. The public
        /// IEnumerable overload then skips nulls, takes the lock and does the batching.
        /// </summary>
        void AddAdornments(string holderName, AdornmentList adornments)
        {
            if (adornments == null)
                return;
            List<TextDocumentAdornment> list = new List<TextDocumentAdornment>();
            foreach (AdornmentBase adornment in adornments)
            {
                TextDocumentAdornment textAdornment = adornment as TextDocumentAdornment;
                if (textAdornment != null)
                    list.Add(textAdornment);
            }
            AddAdornments(holderName, list);
        }

        /// <summary>
        /// Adds every holder's current adornments to one view, filing each under its holder's
        /// dictionary key, all inside a single view update batch. It does nothing for a null view,
        /// or after Close has set the holder dictionary to null.
        /// </summary>
        internal void AddViewAdornments(TextView view)
        {
            if (view == null || _AdornmentHolders == null)
                return;
            view.BeginAdornmentsHostUpdate();
            try
            {
                foreach (string key in _AdornmentHolders.Keys)
                {
                    DocumentAdornmentsHolder holder = _AdornmentHolders[key];
                    IEnumerable<TextDocumentAdornment> adornments = holder.GetAllAdornments();
                    foreach (TextDocumentAdornment adornment in adornments)
                        AddAdornmentToView(key, view, adornment);
                }
            }
            finally
            {
                view.EndAdornmentsHostUpdate();
            }
        }
        /// <summary>
        /// An unknown holder name does nothing. Otherwise, each given view adornment is
        /// unregistered from all of that holder's document adornments.
        /// </summary>
        internal void RemoveViewAdornments(string holderName, IEnumerable<TextViewAdornment> adornments)
        {
            DocumentAdornmentsHolder holder = FindHolder(holderName);
            if (holder == null)
                return;
            foreach (TextViewAdornment adornment in adornments)
                RemoveViewAdornments(holder, adornment);
        }
         
        /// <summary>
        /// Calls ResetUpdate on an array copy of the holders, so the dictionary itself is not being
        /// enumerated while the holders reset.
        /// </summary>
        internal void ResetUpdate()
        {
            DocumentAdornmentsHolder[] holders = GetHolders();
            if (holders == null || holders.Length == 0)
                return;
            foreach (DocumentAdornmentsHolder holder in holders)
                holder.ResetUpdate();
        }

        /// <summary>
        /// This method and the next three shortcuts target fixed holder names. Each does nothing
        /// unless a holder with that name has been registered.
        /// </summary>
        public void AddAdornment(TextDocumentAdornment adornment)
        {
            AddAdornment("CR_Editor", adornment);
        }
        public void AddForegroundAdornment(TextDocumentAdornment adornment)
        {
            AddAdornment("CR_EditorForeground", adornment);
        }
        public void AddBackgroundAdornment(TextDocumentAdornment adornment)
        {
            AddAdornment("CR_EditorBackground", adornment);
        }
        public void AddOutliningAdornment(TextDocumentAdornment adornment)
        {
            AddAdornment("CR_Outlining", adornment);
        }

        /// <summary>
        /// Returns without effect for an empty name, a null adornment or an unregistered holder.
        /// The adornment is added without an update batch around it.
        /// </summary>
        public void AddAdornment(string holderName, TextDocumentAdornment adornment)
        {
            if (string.IsNullOrEmpty(holderName) || adornment == null)
                return;
            DocumentAdornmentsHolder holder = FindHolder(holderName);
            if (holder == null)
                return;
            holder.AddAdornment(adornment);
        }
        /// <summary>
        /// Adds everything under one lock and one holder update batch, and skips null entries. The
        /// lock is on the host instance, like the other public members. Monitor locks can be
        /// re-entered on the same thread, so FindHolder's own lock does not block here.
        /// </summary>
        public void AddAdornments(string holderName, IEnumerable<TextDocumentAdornment> adornments)
        {
            if (adornments == null)
                return;
            if (string.IsNullOrEmpty(holderName))
                return;
            lock (this)
            {
                DocumentAdornmentsHolder holder = FindHolder(holderName);
                if (holder == null)
                    return;
                holder.BeginUpdate();
                try
                {
                    foreach (TextDocumentAdornment adornment in adornments)
                    {
                        if (adornment == null)
                            continue;
                        holder.AddAdornment(adornment);
                    }
                }
                finally
                {
                    holder.EndUpdate();
                }
            }
        }
        /// <summary>
        /// For each holder name in the set, adds that name's list through the private AdornmentList
        /// overload. AddAdornments(string, IEnumerable) skips names that have no registered holder.
        /// </summary>
        public void AddAdornments(AdornmentSet adornments)
        {
            if (adornments == null)
                return;
            lock (this)
            {
                foreach (string name in adornments.Holders)
                    AddAdornments(name, adornments[name]);
            }
        }

        /// <summary>
        /// Removes one adornment at a time, so the lock is taken once per adornment rather than
        /// once for the batch.
        /// </summary>
        public void RemoveAdornments(IEnumerable<TextDocumentAdornment> adornments)
        {
            if (adornments == null)
                return;
            foreach (TextDocumentAdornment adornment in adornments)
                RemoveAdornment(adornment);
        }
        /// <summary>
        /// The caller does not say which holder contains the adornment, so it is removed from every
        /// registered holder. This does nothing while the document is disposing or already
        /// disposed.
        /// </summary>
        public void RemoveAdornment(TextDocumentAdornment adornment)
        {
            lock (this)
            {
                if (Document.IsDisposed || Document.IsDisposing)
                    return;
                foreach (DocumentAdornmentsHolder holder in _AdornmentHolders.Values)
                    holder.RemoveAdornment(adornment);
            }
        }

        /// <summary>
        /// For each named holder, removes the adornments listed in the set within one update batch.
        /// Entries that are not a TextDocumentAdornment reach RemoveAdornment as null. The continue
        /// on a null list still runs the finally, so EndUpdate is called.
        /// </summary>
        public void RemoveAdornments(AdornmentSet adornments)
        {
            if (adornments == null)
                return;
            lock (this)
            {
                string[] names = adornments.Holders;
                foreach (string name in names)
                {
                    DocumentAdornmentsHolder holder = FindHolder(name);
                    if (holder != null)
                    {
                        holder.BeginUpdate();
                        try
                        {
                            AdornmentList adornmentList = adornments[name];
                            if (adornmentList == null)
                                continue;
                            foreach (AdornmentBase adornment in adornmentList)
                                holder.RemoveAdornment(adornment as TextDocumentAdornment);
                        }
                        finally
                        {
                            holder.EndUpdate();
                        }
                    }
                }
            }
        }
        /// <summary>
        /// Loops over a copied array of holder names, fetches each holder again, and clears this
        /// owner's adornments in that holder's own update batch.
        /// </summary>
        public void RemoveAdornments(IAdornmentOwner owner)
        {
            if (owner == null)
                return;
            lock (this)
            {
                string[] names = GetHolderNames();
                foreach (string name in names)
                {
                    DocumentAdornmentsHolder holder = FindHolder(name);
                    if (holder != null)
                        RemoveAdornments(holder, owner);
                }
            }
        }

        /// <summary>
        /// Applies the private SetAdornments replacement to each holder named in the set. Holders
        /// the set does not name keep their adornments, and names without a registered holder are
        /// ignored.
        /// </summary>
        public void SetAdornments(AdornmentSet adornments)
        {
            if (adornments == null)
                return;
            lock (this)
            {
                foreach (string name in adornments.Holders)
                {
                    DocumentAdornmentsHolder holder = FindHolder(name);
                    if (holder != null)
                        SetAdornments(holder, adornments[name]);
                }
            }
        }

        /// <summary>
        /// A duplicate name throws ArgumentException before anything changes, so the holder already
        /// registered stays in place. Otherwise ehHolderChanged is subscribed before the holder
        /// enters the dictionary. Adornments already in the holder are not pushed to the views
        /// here.
        /// </summary>
        public void RegisterHolder(DocumentAdornmentsHolder holder)
        {
            if (holder == null)
                return;
            lock (this)
            {
                string name = holder.Name;
                if (FindHolder(name) != null)
                    throw new ArgumentException(string.Format("The holder with name {0} already exists", name));
                holder.Changed += ehHolderChanged;
                _AdornmentHolders.Add(name, holder);
            }
        }
        /// <summary>
        /// An unknown name gives a null holder, and the overload below then returns without
        /// changes.
        /// </summary>
        public void UnregisterHolder(string holderName)
        {
            lock (this)
            {
                DocumentAdornmentsHolder holder = FindHolder(holderName);
                UnregisterHolder(holder);
            }
        }
        /// <summary>
        /// Unsubscribes the handler and removes the dictionary entry keyed by holder.Name. View
        /// adornments that came from this holder are not removed here.
        /// </summary>
        public void UnregisterHolder(DocumentAdornmentsHolder holder)
        {
            if (holder == null)
                return;
            lock (this)
            {
                holder.Changed -= ehHolderChanged;
                _AdornmentHolders.Remove(holder.Name);
            }
        }
        /// <summary>
        /// Returns a copy, so callers can iterate it while holders are being registered or removed.
        /// It returns an empty array after Close.
        /// </summary>
        public string[] GetHolderNames()
        {
            lock (this)
            {
                if (_AdornmentHolders == null)
                    return new string[] { };
                string[] names = new string[_AdornmentHolders.Count];
                _AdornmentHolders.Keys.CopyTo(names, 0);
                return names;
            }
        }
        /// <summary>
        /// Returns a snapshot array of holders, or an empty array after Close.
        /// </summary>
        public DocumentAdornmentsHolder[] GetHolders()
        {
            lock (this)
            {
                if (_AdornmentHolders == null)
                    return new DocumentAdornmentsHolder[] { };
                DocumentAdornmentsHolder[] holders = new DocumentAdornmentsHolder[_AdornmentHolders.Count];
                _AdornmentHolders.Values.CopyTo(holders, 0);
                return holders;
            }
        }
        /// <summary>
        /// Returns null for an unknown name. A null name throws from Dictionary.ContainsKey.
        /// </summary>
        public DocumentAdornmentsHolder FindHolder(string holderName)
        {
            lock (this)
            {
                return _AdornmentHolders.ContainsKey(holderName) ? _AdornmentHolders[holderName] : null;
            }
        }

        /// <summary>
        /// Decorators are only stored here; Close is the only member of this class that acts on
        /// them.
        /// </summary>
        public void RegisterDecorator(AdornmentDecorator decorator)
        {
            lock (this)
            {
                _AdornmentDecorators.Add(decorator);
            }
        }

        /// <summary>
        /// Each holder is cleared before its handler is detached, so any Changed event raised by
        /// Clear is still handled by ehHolderChanged. Afterwards both collections are null, which
        /// is what the null checks in GetHolders, GetHolderNames and AddViewAdornments test for.
        /// </summary>
        public void Close()
        {
            if (_AdornmentHolders != null)
            {
                DocumentAdornmentsHolder[] holders = GetHolders();
                foreach (DocumentAdornmentsHolder holder in holders)
                {
                    holder.Clear();
                    holder.Changed -= ehHolderChanged;
                }
                _AdornmentHolders.Clear();
                _AdornmentHolders = null;
            }
            if (_AdornmentDecorators != null)
            {
                    foreach (AdornmentDecorator decorator in _AdornmentDecorators)
                        decorator.Close();
                _AdornmentDecorators.Clear();
                _AdornmentDecorators = null;
            }
        }

        public TextDocument Document { get { return _Document; } }
        /// <summary>
        /// Returns the live decorator list, or null after Close.
        /// </summary>
        public IEnumerable<AdornmentDecorator> Decorators { get { return _AdornmentDecorators; } }
    }
}
