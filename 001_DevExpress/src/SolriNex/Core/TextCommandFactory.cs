/*
 * Keeps one static name-to-type registry, created on first use, from which text commands are
 * created by name.
 */
using System;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.Templates;

namespace DevExpress.SolriNex.Core
{
	public abstract class TextCommandFactory
	{
		#region Private Fields

		private static ClassRegistry _Registry = null;

		#endregion
		#region Private Methods
		private static ClassRegistry Registry
		{
			get
			{
				if (_Registry == null)
					_Registry = new ClassRegistry();
				return _Registry;
			}
		}

		#endregion
		#region Internal Methods


		public static TextCommand CreateInstance(string name)
		{
			try
			{
				// Any exception, including an InvalidCastException when the created object is not
				// a TextCommand, is logged and null is returned.
				return (TextCommand)Registry.CreateInstance(name);
			}
			catch(Exception ex)
			{
				Log.SendError("Exception raised in TextCommandFactory.CreateInstance", ex);
				return null;
			}
		}
		public static bool Contains(string name)
		{
			return Registry.Contains(name);
		}
		public static void Register(string name, Type commandType)
		{
			// A null or empty name, a null type and an already registered name are all ignored
			// silently, so the first registration for a name wins.
			if (name == null || name == string.Empty || commandType == null || Registry.Contains(name))
				return;
			Registry.Register(name, commandType);
		}
		public static void Unregister(string name)
		{
			if (name == null || name == string.Empty || !Registry.Contains(name))
				return;
			Registry.Unregister(name);
		}

		#endregion
	}
}
