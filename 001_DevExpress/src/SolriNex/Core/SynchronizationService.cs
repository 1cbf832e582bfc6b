/*
 * Exposes the service as an ISynchronizeInvoke and passes every call straight to
 * SynchronizationManager. InitializeService registers this instance with ParserServices and
 * FinalizeService unregisters it, so the registration lasts only between those two calls.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Threading;

namespace DevExpress.SolriNex.Core
{
	public sealed class SynchronizationService : Service, ISynchronizationService, ISynchronizeInvoke
	{
		internal SynchronizationService() { }

		protected internal override void InitializeService(InitializeCause cause)
		{
			ParserServices.RegisterSynchronizationService(this);
		}

		protected internal override void FinalizeService(FinalizeCause cause)
		{
			ParserServices.UnregisterSynchronizationService();
		}

		protected internal override string Name
		{
			get { return "Synchronization"; }
		}

		#region ISynchronizeInvoke Members

		public IAsyncResult BeginInvoke(Delegate method, params object[] args)
		{
			return SynchronizationManager.BeginInvoke(method, args);
		}

		/// <summary>
		/// The overloads without arguments pass null as the argument array.
		/// </summary>
		public IAsyncResult BeginInvoke(Delegate method)
		{
			return SynchronizationManager.BeginInvoke(method, null);
		}

		public object EndInvoke(IAsyncResult result)
		{
			return SynchronizationManager.EndInvoke(result);
		}

		public object Invoke(Delegate method, params object[] args)
		{
			return SynchronizationManager.Invoke(method, args);
		}

		public object Invoke(Delegate method)
		{
			return SynchronizationManager.Invoke(method, null);
		}


		public bool InvokeRequired
		{
			get { return SynchronizationManager.InvokeRequired; }
		}
		#endregion
	}
}
