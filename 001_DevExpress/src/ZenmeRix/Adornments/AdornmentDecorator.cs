/*
 * Computes editor adornments for documents through pluggable decorators and a manager that applies
 * them. A decorator belongs to a document's adornments host and runs SetUp once a manager is
 * attached. Update marks it invalid and queues its document with the manager. The manager works
 * through the queue, either on a timer tick for Visual Studio versions before 2010 or at once for
 * later ones, collects fresh adornments from each invalid decorator of the host and hands the
 * combined set to the host. A decorator rebuilds its set through CalculateAdornments the next time
 * it is read while invalid.
 */
using System;
using System.Collections.Generic;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Platform;
using DevExpress.ZenmeRix.Platform.Drawing;
using DevExpress.ZenmeRix.Win32;

namespace DevExpress.ZenmeRix.Adornments
{
    public abstract class AdornmentDecorator : IAdornmentOwner
    {
        /// <summary>
        /// Becomes false after Update or Invalidate; the next read of Adornments recomputes the set
        /// and sets it back to true.
        /// </summary>
        bool _IsValid;
        AdornmentSet _Adornments;
        DocumentAdornmentsHost _Host;
        AdornmentDecoratorManager _Manager;
        /// <summary>
        /// The nesting depth of BeginUpdate calls; IsUpdating is true while it is above zero.
        /// </summary>
        int _UpdatesCount;


        protected abstract void SetUp();
        protected abstract void TearDown();
        protected abstract AdornmentSet CalculateAdornments();
        public abstract void DecorateView(TextView view);

        public AdornmentDecorator(DocumentAdornmentsHost host)
        {
            _Host = host;
            _Adornments = null;
        }

        /// <summary>
        /// Recalculates the set, stamps this decorator as owner of every adornment in it and marks
        /// the cache valid; the Adornments getter is its caller here.
        /// </summary>
        void FillAdornments()
        {
            _Adornments = CalculateAdornments();
            SetOwner(_Adornments);
            _IsValid = true;
        }

        /// <summary>
        /// A null set is ignored, and holders whose list is null are skipped.
        /// </summary>
        protected void SetOwner(AdornmentSet adornmentSet)
        {
            if (adornmentSet == null)
                return;

            foreach (string holder in adornmentSet.Holders)
            {
                AdornmentList holderAdornments = adornmentSet[holder];
                if (holderAdornments != null)
                    foreach (AdornmentBase adornment in holderAdornments)
                        adornment.Owner = this;
            }
        }

        /// <summary>
        /// Attaching a manager runs SetUp and passing null runs TearDown, so Close tears down
        /// through this path.
        /// </summary>
        internal void SetManager(AdornmentDecoratorManager manager)
        {
            _Manager = manager;
            if (_Manager != null) SetUp();
            else TearDown();
        }

        public virtual void Close()
        {
            SetManager(null);
            if(_Adornments != null)
            {
                _Adornments.Clear();
                _Adornments = null;
            }
            _Host = null;
        }

        /// <summary>
        /// Does nothing until a manager is attached; otherwise the document is queued, and the set
        /// is recalculated when the manager decorates that document.
        /// </summary>
        public void Update()
        {
            if (_Manager == null)
                return;

            _IsValid = false;
            _Manager.Update(this);
        }

        /// <summary>
        /// Unlike Update, this queues nothing: the host drops this decorator's adornments, and the
        /// set is rebuilt only on the next read of Adornments.
        /// </summary>
        public virtual void Invalidate()
        {
            _IsValid = false;
            Host.RemoveAdornments(this);
        }

        public virtual void RemoveDecoratorAdornments()
        { }

        public virtual void UpdateAdornments()
        { }

        public virtual void UpdateAdornments(SourceRange range)
        { }

        public void BeginUpdate()
        {
            ++_UpdatesCount;
        }

        /// <summary>
        /// Keeps the count from going below zero, so an unmatched EndUpdate is ignored: two
        /// BeginUpdate calls followed by three EndUpdate calls leave the count at 0.
        /// </summary>
        public void EndUpdate()
        {
            if (_UpdatesCount > 0)
                --_UpdatesCount;
        }

        protected bool IsAborted
        {
            get { return _Manager == null ? false : _Manager.UpdatingIsAborted; }
        }

        public bool IsValid
        {
            get { return _IsValid; }
        }

        public DocumentAdornmentsHost Host
        {
            get { return _Host; }
        }

        public AdornmentSet Adornments
        {
            get
            {
                if (!IsValid)
                    FillAdornments();

                return _Adornments;
            }
        }

        public bool IsUpdating
        {
            get { return _UpdatesCount > 0; }
        }
    }

    public class AdornmentDecoratorManager
    {
        /// <summary>
        /// Documents waiting to be decorated. Every access takes the lock on this queue, and
        /// Enqueue keeps each document in it at most once.
        /// </summary>
        Queue<TextDocument> _Queue;
        Timer _AdornmentsUpdateTimer;

        bool _UpdatingIsAborted;

        public AdornmentDecoratorManager()
        {
            _Queue = new Queue<TextDocument>();

            _AdornmentsUpdateTimer = new Timer(200);
            _AdornmentsUpdateTimer.Stop();
            _AdornmentsUpdateTimer.Tick += new EventHandler(ehAdornmentsUpdateTimerTick);
        }

        /// <summary>
        /// Stops the timer so that this tick handles the queue once; exceptions are logged instead
        /// of leaving the handler.
        /// </summary>
        void ehAdornmentsUpdateTimerTick(object sender, EventArgs e)
        {
            try
            {
                _AdornmentsUpdateTimer.Stop();
                DecorateDocuments();
            }
            catch (Exception exc)
            {
                SolriNex.Diagnostics.Messages.Log.SendException(exc);
            }
        }

        TextDocument Peek()
        {
            lock (_Queue)
            {
                if (_Queue.Count == 0)
                    return null;

                return _Queue.Peek();
            }
        }

        /// <summary>
        /// Because of the Contains check, queuing a document that is already waiting does nothing,
        /// so several decorators of one document lead to a single pass over it.
        /// </summary>
        void Enqueue(TextDocument document)
        {
            lock (_Queue)
            {
                if (!_Queue.Contains(document))
                    _Queue.Enqueue(document);
            }
        }

        TextDocument Dequeue()
        {
            lock (_Queue)
            {
                if (_Queue.Count == 0)
                    return null;

                return _Queue.Dequeue();
            }
        }

        /// <summary>
        /// Decorators that are already valid are skipped and add nothing. Each invalid one first
        /// clears its own adornments, and reading Adornments then recalculates them. A failing
        /// decorator is logged and the loop moves on to the next one.
        /// </summary>
        AdornmentSet ApplyDecorators(TextDocument document)
        {
            DocumentAdornmentsHost host = document.GetAdornmentsHost();
            if (host == null)
                return null;

            AdornmentSet allNewAdornments = new AdornmentSet();

            foreach (AdornmentDecorator decorator in host.Decorators)
            {
                try
                {
                    if (_UpdatingIsAborted)
                        break;

                    if (decorator.IsValid)
                        continue;

                    decorator.RemoveDecoratorAdornments();

                    AdornmentSet decoratorAdornments = decorator.Adornments;
                    if (decoratorAdornments != null)
                    {
                        allNewAdornments.CombineWith(decoratorAdornments);
                    }
                }
                catch (Exception exc)
                {
                    SolriNex.Diagnostics.Messages.Log.SendException(exc);
                }
            }

            return allNewAdornments;
        }

        void SyncAdornments(TextDocument document, AdornmentSet adornments)
        {
            DocumentAdornmentsHost host = document.GetAdornmentsHost();
            if (host == null)
                return;

            host.SetAdornments(adornments);
        }

        /// <summary>
        /// Before Visual Studio 2010 the work is deferred to the timer, which is restarted on each
        /// call; later versions decorate the queue at once on the calling thread.
        /// </summary>
        void UpdateAdornments()
        {
            if (DevExpress.SolriNex.Core.SolriNex.VSSettings.VersionLessThan(VisualStudioVersion.VS2010))
            {
                if (_AdornmentsUpdateTimer.Enabled)
                    _AdornmentsUpdateTimer.Stop();
                _AdornmentsUpdateTimer.Start();
            }
            else
                DecorateDocuments();
        }

        /// <summary>
        /// Resets the update state of the document's adornment host and of each of its text views'
        /// hosts before decorating; a missing host or an absence of views ends the method early.
        /// </summary>
        void ResetUpdate(TextDocument document)
        {
            if (document == null)
                return;

            DocumentAdornmentsHost DocAdornments = document.GetAdornmentsHost();
            if (DocAdornments == null)
                return;

            DocAdornments.ResetUpdate();

            TextView[] views = document.GetTextViews(false);
            if (views == null || views.Length == 0)
                return;

            foreach (TextView view in views)
            {
                AdornmentsHost ViewAdornments = view.GetAdornmentsHost();
                if (ViewAdornments != null)
                    ViewAdornments.ResetUpdate();
            }
        }

        void DecorateDocuments()
        {
            while (true)
            {
                // The document is only peeked here. It is dequeued after its adornments are
                // synced or a failure is logged, so only an abort leaves it at the head for the
                // next pass.
                TextDocument document = Peek();
                if (document == null)
                    break;

                ResetUpdate(document);

                try
                {
                    AdornmentSet adornments = ApplyDecorators(document);
                    if (_UpdatingIsAborted)
                        break;
                    SyncAdornments(document, adornments);
                    Dequeue();
                }
                catch (Exception exc)
                {
                    SolriNex.Diagnostics.Messages.Log.SendException(exc);
                    Dequeue();
                }
            }
        }

        /// <summary>
        /// Ignores decorators that have no host, or whose host has no document.
        /// </summary>
        public void Update(AdornmentDecorator decorator)
        {
            if (decorator == null || decorator.Host == null)
                return;
            TextDocument document = decorator.Host.Document;
            if (document == null)
                return;

            Enqueue(document);
            UpdateAdornments();
        }

        public void Update(IEnumerable<TextDocument> documents)
        {
            if (documents == null) 
                return;

            foreach (TextDocument document in documents)
                Enqueue(document);
            UpdateAdornments();
        }

        /// <summary>
        /// Stops, detaches and disposes the timer under the queue lock, then drops any documents
        /// still queued.
        /// </summary>
        public void Close()
        {
            lock (_Queue)
            {
                if (_AdornmentsUpdateTimer != null && !_AdornmentsUpdateTimer.IsDisposed && !_AdornmentsUpdateTimer.IsDisposing)
                {
                    _AdornmentsUpdateTimer.Stop();
                    _AdornmentsUpdateTimer.Tick -= new EventHandler(ehAdornmentsUpdateTimerTick);
                    _AdornmentsUpdateTimer.Dispose();
                    _AdornmentsUpdateTimer = null;
                }
                _Queue.Clear();
            }
        }

        internal bool UpdatingIsAborted { get { return _UpdatingIsAborted; } }
    }
}
