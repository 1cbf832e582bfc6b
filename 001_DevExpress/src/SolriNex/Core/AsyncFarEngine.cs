/*
 * Runs reference-search requests in queue order on a background worker thread and passes the
 * searcher's start, found and stop events to the listener of the request being processed.
 * FindReferencesAsync enqueues a request and starts a worker if none is recorded. The worker
 * dequeues until the queue is empty, then StopFarThread either starts a fresh thread for requests
 * that arrived meanwhile or ends the worker. The queue, the thread reference and the current
 * request are shared between callers and the worker and are guarded by locking the instance. The
 * shared instance itself is created under a separate static lock. Abort notifies the current
 * listener and replaces the worker thread.
 */
using System.Collections;
using System.ComponentModel;
using System.Runtime.CompilerServices;
using System.Threading;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	[EditorBrowsable( EditorBrowsableState.Never )]
	public class AsyncFarEngine
	{
		private static object _InstanceLock = new object();
		private static AsyncFarEngine _Instance;

		private ReferenceSearcher _Searcher;
		/// <summary>
		/// Created lazily by the Requests property on the first enqueue; DequeueRequest treats null
		/// the same as an empty queue.
		/// </summary>
		private Queue _Requests;
		/// <summary>
		/// Non-null while a worker is recorded, which makes StartThread return early instead of
		/// starting a second one.
		/// </summary>
		private Thread _Thread;
		private AsyncFarRequest _CurrentRequest;

		/// <summary>
		/// Initializes a new <see cref="AsyncFarEngine"/> instance.
		/// </summary>
		private AsyncFarEngine()
		{
			_Searcher = new ReferenceSearcher();
			// The handlers forward each searcher event to whichever request CurrentRequest holds
			// at the moment the event is raised.
			_Searcher.Start += new FarStartHandler( ehSearcherStart );
			_Searcher.Stop += new FarStopHandler( ehSearcherStop );
			_Searcher.ReferenceFound += new FarReferenceFoundHandler( ehSearcherReferenceFound );
		}

		private void EnqueueRequest( AsyncFarRequest request )
		{
			lock( this )
				Requests.Enqueue( request );
		}
		private AsyncFarRequest DequeueRequest()
		{
			lock( this )
			{
				// Returning null here is what ends the loop in AsyncFarHandler.
				if ( _Requests == null || _Requests.Count == 0 )
					return null;
				return _Requests.Dequeue() as AsyncFarRequest;
			}
		}
		private void StartThread()
		{
			if ( _Thread != null )
				return;
			_Thread = new Thread( new ThreadStart( AsyncFarHandler ) );
			_Thread.Name = "Async Far Thread";
			_Thread.IsBackground = true;
			_Thread.Start();
		}
		private void StopThread()
		{
			if ( _Thread == null )
				return;
			try
			{
				// The finally clears the reference even if Abort throws, so a later StartThread
				// can create a new worker.
				_Thread.Abort();
			}
			finally
			{
				_Thread = null;
			}
		}
		private void StartFarThread()
		{
			lock( this )
				StartThread();
		}
		private void StopFarThread()
		{
			lock( this )
			{
				// Catches requests enqueued after the worker's last DequeueRequest returned null;
				// _Thread is cleared first so StartThread creates a new thread instead of
				// returning early.
				if ( _Requests != null && _Requests.Count > 0 )
				{
					_Thread = null;
					StartThread();
					return;
				}
				StopThread();
			}
		}
		private void AsyncFarHandler()
		{//take requests from queue as long as they exist one by one
			for( AsyncFarRequest request = DequeueRequest(); request != null; request = DequeueRequest() )
				HandleAsyncFarRequest( request );
			StopFarThread();
		}
		private void HandleAsyncFarRequest( AsyncFarRequest request )
		{
			if ( request == null )
				return;
			// Set before the search begins so the event handlers can find this request's listener.
			CurrentRequest = request;
			try
			{
				IElement target = request.Target;
				IElementCollection scopes = request.Scopes;
				_Searcher.FindLiteReferences( scopes, target );
			}
			finally
			{
				lock( this )
				{
					// AbortSearcher may already have cleared or replaced the current request, so
					// it is only cleared if it is still this one.
					if ( _CurrentRequest == request )
						_CurrentRequest = null;
				}
			}
		}
		private void ehSearcherStart( object sender, IElement declaration )
		{
			if ( CurrentRequest == null )
				return;
			IAsyncFarListener listener = CurrentRequest.Listener;
			ISynchronizeInvoke syncObject = CurrentRequest.SyncObject;
			if ( listener == null )
				return;
			// The ISynchronizeInvoke is handed to the listener unchanged; this class does no
			// marshaling itself.
			listener.OnStart( syncObject, declaration );
		}
		private void ehSearcherStop( object sender, IElementCollection references )
		{
			if ( CurrentRequest == null )
				return;
			IAsyncFarListener listener = CurrentRequest.Listener;
			ISynchronizeInvoke syncObject = CurrentRequest.SyncObject;
			if ( listener == null )
				return;
			listener.OnStop( syncObject, references );
		}
		private void ehSearcherReferenceFound( object sender, IElement reference )
		{
			if ( CurrentRequest == null )
				return;
			IAsyncFarListener listener = CurrentRequest.Listener;
			ISynchronizeInvoke syncObject = CurrentRequest.SyncObject;
			if ( listener == null )
				return;
			listener.OnReferenceFound( syncObject, reference );
		}
		private void AbortSearcher()
		{
			if ( CurrentRequest == null )
				return;
			IAsyncFarListener listener = CurrentRequest.Listener;
			ISynchronizeInvoke syncObject = CurrentRequest.SyncObject;
			if ( listener == null )
				return;
			// Without a current request or listener the method returns earlier, and the worker is
			// not replaced.
			listener.OnAbort( syncObject );
			lock( this )
			{
				// Restarting gives a fresh worker that continues with any requests still queued.
				StopThread();
				StartThread();
				CurrentRequest = null;
			}
		}
		public void FindReferencesAsync( AsyncFarRequest request )
		{
			// Enqueued before the worker starts so that its first DequeueRequest can find the
			// request.
			EnqueueRequest( request );
			StartFarThread();
		}

		public void Abort()
		{
			AbortSearcher();
		}

		private Queue Requests
		{
			get
			{
				if ( _Requests == null )
					_Requests = new Queue();
				return _Requests;
			}
		}
		private AsyncFarRequest CurrentRequest
		{
			get
			{
				lock( this )
					return _CurrentRequest;
			}
			set
			{
				lock( this )
					_CurrentRequest = value;
			}
		}

		///<summary>
		/// Gets the shared <see cref="AsyncFarEngine"/> instance.
		///</summary>
		public static AsyncFarEngine Instance
		{
			get
			{
				lock( _InstanceLock )
				{
					if ( _Instance == null )
						_Instance = new AsyncFarEngine();
					return _Instance;
				}
			}
		}
	}
}
