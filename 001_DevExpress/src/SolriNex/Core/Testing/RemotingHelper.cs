using System;
using System.Collections;

using System.Runtime.Remoting.Channels;  
using System.Runtime.Remoting.Channels.Tcp;
using System.Runtime.Remoting.Channels.Ipc;
using System.Runtime.Remoting;
using System.Runtime.Serialization.Formatters;
using System.Security.Permissions;
using System.Security.Principal;

namespace DevExpress.SolriNex.Core.Testing
{
	public class RemotingHelper
	{
		#region Ctor

		public RemotingHelper()
		{
		}

		private static IChannel RegisterChannel(string name)
		{
			IChannel channel = null;
			try
			{
				channel = ChannelServices.GetChannel(name);
				// A channel already registered under this name is reused, so repeated calls don't
				// register it twice.
				if (channel != null) 
					return channel;

				Hashtable ht = new Hashtable();
				ht.Add("name", name);
				ht.Add("portName", name);
				// The Full filter level lets the binary formatter pass any serializable type and
				// object reference. authorizedGroup is set to the current user's name, which
				// limits the pipe to that account.
				ht.Add("typeFilterLevel", TypeFilterLevel.Full.ToString());
				ht.Add("authorizedGroup", WindowsIdentity.GetCurrent().Name);
				channel = new IpcChannel(ht,
					new BinaryClientFormatterSinkProvider(ht, null), 
					new BinaryServerFormatterSinkProvider(ht, null) 
				);

				ChannelServices.RegisterChannel(channel, false);
			}
			catch (Exception)
			{
				throw;
			}
			return channel;
		}// public IChannel RegisterChannel

		#endregion

		#region Server

		public static string GetChannelName()
		{
			return Guid.NewGuid().ToString() + "UnitTestRunnerServer";
		}

		public static IChannel RegisterServerChannel(Type type, string name)
		{
			// After the channel exists, the type is published in SingleCall mode, so each remote
			// call gets a new instance.
			IChannel channel = RegisterChannel(name);

			// Expose an object for remoting

			RemotingConfiguration.RegisterWellKnownServiceType(
				type, "UnitTestRunner", WellKnownObjectMode.SingleCall);

			return channel;
		}

		public static void UnregisterServerChannel(IChannel channel)
		{
			if (channel == null)
				return;

			IChannelReceiver recieiver = channel as IChannelReceiver;
			if (recieiver != null)
				recieiver.StopListening(null);

			ChannelServices.UnregisterChannel(channel);

		}

		#endregion

		#region Client

		public T GetRemouteObject<T>(string serverChannelName)
		{
			RegisterChannel("UnitTestRunnerClient" + serverChannelName);

			Type requiredType = typeof(T);
			string urlString = string.Format("ipc://{0}/UnitTestRunner", serverChannelName);
			return (T)RemotingServices.Connect(requiredType, urlString);
		}

		#endregion
	}
}
