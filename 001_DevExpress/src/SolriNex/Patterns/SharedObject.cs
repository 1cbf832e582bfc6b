using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Patterns
{
	/// <summary>
	/// An object kept in a pool (SharedObjectManager): made once, then allocated and released
	/// again and again.
	/// </summary>
	public abstract class SharedObject
	{
		private SharedObjectManager _Manager;
		private bool _InUse;

		/// <summary>
		/// Runs once, when the pool makes the object.
		/// </summary>
		protected internal virtual void OnCreate(object[] args)
		{
		}
		/// <summary>
		/// Runs each time the pool hands the object out.
		/// </summary>
		protected internal virtual void OnAllocate(object[] args)
		{
		}
		/// <summary>
		/// Runs each time the object goes back to the pool.
		/// </summary>
		protected internal virtual void OnRelease()
		{
		}
		internal void SetAllocated(SharedObjectManager manager)
		{
			_Manager = manager;
			_InUse = true;
		}
		/// <summary>
		/// Returns the object to its pool; releasing it again does nothing.
		/// </summary>
		public void Release()
		{
			if (!_InUse)
				return;
			_InUse = false;
			OnRelease();
			if (_Manager != null)
				_Manager.Return(this);
		}
		public bool InUse
		{
			get { return _InUse; }
		}
	}

	/// <summary>
	/// A pool of shared objects: Allocate hands out a released one, or makes a new one.
	/// </summary>
	public abstract class SharedObjectManager : IDisposable
	{
		private readonly Stack<SharedObject> _Free = new Stack<SharedObject>();

		protected abstract SharedObject CreateObject();

		protected SharedObject Allocate(params object[] args)
		{
			SharedObject result;
			if (_Free.Count > 0)
				result = _Free.Pop();
			else
			{
				result = CreateObject();
				result.OnCreate(args);
			}
			result.SetAllocated(this);
			result.OnAllocate(args);
			return result;
		}
		internal void Return(SharedObject sharedObject)
		{
			_Free.Push(sharedObject);
		}
		/// <summary>
		/// Drops the released objects; objects still in use go on until released.
		/// </summary>
		public void Dispose()
		{
			_Free.Clear();
		}
	}
}
