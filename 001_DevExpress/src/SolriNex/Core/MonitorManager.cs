/*
 * Keeps monitors both in insertion order and keyed by name, and drives their initialization and
 * finalization with nested log entries. Add and Remove update the list and the Hashtable together,
 * so the two stores stay in step and names stay unique. InitializeAll walks monitors from first to
 * last, and FinalizeAll walks them from last to first, so the first monitor set up is the last one
 * torn down. A monitor whose Name or whose initialize or finalize call throws is logged and passed
 * over, so the others still run.
 */
using System;
using System.Collections;
using System.ComponentModel;
using DevExpress.SolriNex.Diagnostics.Core;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// INTERNAL: MonitorManager manages a group of Monitor objects.
	/// </summary>
	[EditorBrowsable(EditorBrowsableState.Never)]
	public class MonitorManager
	{
		/// <summary>
		/// Both stores are created lazily through the private properties below; always reach them
		/// through those properties, not the fields.
		/// </summary>
		ArrayList _MonitorsByIndex;
		Hashtable _MonitorsByName;

		#region Properties

		private ArrayList MonitorsByIndex
		{ 
			get
			{
				if(_MonitorsByIndex == null)
					_MonitorsByIndex = new ArrayList();
				return _MonitorsByIndex;
			}
		}

		private Hashtable MonitorsByName
		{ 
			get
			{
				if (_MonitorsByName == null)
					_MonitorsByName = new Hashtable();
				return _MonitorsByName;
			}
		}

		#endregion

		#region Methods

		public void Add(Monitor value)
		{
			if (value == null)
				throw new ArgumentNullException("value");

			// The duplicate check runs before either store changes; otherwise the list would gain
			// the monitor before Hashtable.Add threw on the repeated key, leaving the stores out
			// of step.
			if (MonitorsByName.ContainsKey(value.Name))
				throw new ArgumentException(string.Format("There is already a monitor with the name, \"{0}\"", value.Name), "value");

			MonitorsByIndex.Add(value);
			MonitorsByName.Add(value.Name, value);
		}

		public void Remove(Monitor value)
		{
			if (value == null)
				throw new ArgumentNullException("value");

			// The name must already be registered; the list entry is then located by the monitor
			// object itself, and the map entry by its name.
			if (!MonitorsByName.ContainsKey(value.Name))
				throw new ArgumentException(string.Format("There is no monitor with the name, \"{0}\"", value.Name), "value");

			MonitorsByIndex.Remove(value);
			MonitorsByName.Remove(value.Name);
		}

		public void InitializeAll(InitializeCause cause)
		{
			// Count is read once, so the loop covers the monitors present when the call starts.
			int count = Count;
			if (count == 0)
				return;

			// This Log.Enter is paired with the Log.Exit in finally, and each per-monitor Enter
			// gets an Exit on both its success path and its failure path, so log nesting stays
			// balanced.
			Log.Enter("Initializing monitors...");
			try
			{
				for (int i = 0; i < count; i++)
				{
					Monitor monitor = this[i];
					if (monitor == null)
					{
						Log.SendWarningWithStackTrace("Null monitor encountered at index {0}.", i);
						continue;
					}

					string name;
					// Name is read in its own try before the per-monitor Log.Enter, so a throwing
					// Name skips the monitor without opening an unbalanced log level.
					try
					{
						name = monitor.Name;
					}
					catch (Exception ex)
					{
						Log.SendException(string.Format("An exception occurred while attempting to call Monitor.Name for the monitor at index {0}.", i), ex);
						continue;
					}

					Log.Enter("Initializing '{0}'...", name);
					try
					{
						monitor.InitializeMonitor(cause);
						Log.Exit(ImageType.Confirmed, "'{0}' successfully initialized.", name);
					}
					catch (Exception ex)
					{
						Log.SendException(string.Format("An exception occured while attempting to call Monitor.InitializeMonitor() for the '{0}' monitor.", name), ex);
						Log.Exit(ImageType.Cancel, "'{0}' *NOT* initialized properly.", name);
					}
				}
			}
			finally
			{
				Log.Exit();
			}
		}

		public void FinalizeAll(FinalizeCause cause)
		{
			int count = Count;
			if (count == 0)
				return;

			Log.Enter("Finalizing monitors...");
			try
			{
				// Iterate thru in reversed order
				for (int i = count - 1; i >= 0; i--)
				{
					Monitor monitor = this[i];
					if (monitor == null)
					{
						Log.SendWarningWithStackTrace("Null monitor encountered at index {0}.", i);
						continue;
					}

					string name;
					try
					{
						name = monitor.Name;
					}
					catch (Exception ex)
					{
						Log.SendException(string.Format("An exception occurred while attempting to call Monitor.Name for the monitor at index {0}.", i), ex);
						continue;
					}

					Log.Enter("Finalizing '{0}'...", name);
					try
					{
						monitor.FinalizeMonitor(cause);
						Log.Exit(ImageType.Confirmed, "'{0}' successfully finalized.", name);
					}
					catch (Exception ex)
					{
						Log.SendException(string.Format("An exception occured while attempting to call Monitor.FinalizeMonitor() for the '{0}' monitor.", name), ex);
						Log.Exit(ImageType.Cancel, "'{0}' *NOT* finalized properly.", name);
					}
				}
			}
			finally
			{
				Log.Exit();
			}
		}
		#endregion

		#region Properties

		public int Count
		{
			get { return MonitorsByIndex.Count; }
		}

		public Monitor this[int index]
		{
			get
			{ 
				// An out-of-range index throws from ArrayList; the 'as' cast yields null for any
				// entry that is not a Monitor.
				return MonitorsByIndex[index] as Monitor; 
			}
		}

		public Monitor this[string name]
		{
			get
			{ 
				// A Hashtable returns null for an unknown key, so an unregistered name gives null
				// rather than an exception.
				return MonitorsByName[name] as Monitor; 
			}
		}

		#endregion
	}
	
}
