/*
 * Maps type keys to providers and builds managers through them; an unknown key makes both lookups
 * return null rather than throw.
 */
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core
{
	class SmartTagManagerRegistry
	{
		private Dictionary<string, ISmartTagManagerProvider> _Providers = new Dictionary<string, ISmartTagManagerProvider>();
		/// <summary>
		/// Removing first makes a repeated key replace the old provider instead of throwing on Add.
		/// </summary>
		public void Register(string type, ISmartTagManagerProvider provider)
		{
			if (_Providers.ContainsKey(type))
				_Providers.Remove(type);
			_Providers.Add(type, provider);
		}
		public ISmartTagManager CreateManager(string type)
		{
			ISmartTagManagerProvider provider = GetProvider(type);
			if (provider != null)
				return provider.Create();

			return null;
		}
		public ISmartTagManagerProvider GetProvider(string type)
		{
			if (_Providers.ContainsKey(type))
				return _Providers[type];
			else
				return null;
		}
	}
}
