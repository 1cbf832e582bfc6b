/*
 * Derives a system mutex name from a channel name, replacing every path and volume separator with
 * '?' and cutting the name to 260 characters.
 */
using System;
using System.Text;
using System.Threading;

namespace DevExpress.SolriNex.Core.Testing
{
	public sealed class MutexHelper
	{
		private static string ReplacePathCharacters(string fileName)
		{
			StringBuilder sb = new StringBuilder(fileName);
			sb.Replace(System.IO.Path.AltDirectorySeparatorChar, '?');
			sb.Replace(System.IO.Path.DirectorySeparatorChar, '?');
			sb.Replace(System.IO.Path.PathSeparator, '?');
			sb.Replace(System.IO.Path.VolumeSeparatorChar, '?');
			return sb.ToString();
		}

		private static string GetMutexName(string channelName)
		{
			string result = "UnitTestRunner-" + ReplacePathCharacters(channelName);
			if (result.Length > 260)	// 260 - system limitath
				result = result.Substring(0, 260);
			return result;
		}

		public static Mutex AcquireMutex(string channelName)
		{
			// initiallyOwned is false, so the mutex is created or opened but not held; callers
			// must wait on it to acquire it.
			Mutex m = new Mutex(false, GetMutexName(channelName));
			return m;
		}
	}
}
