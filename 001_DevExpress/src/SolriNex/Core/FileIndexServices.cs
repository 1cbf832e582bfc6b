using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The indices the file service gives files (FileServices.GetIndex and Activate(int)): a file
	/// gets the next free index, from 0, the first time it is asked for, and keeps it for the
	/// session; file names are compared without case. An empty name has no index (-1).
	/// </summary>
	internal static class FileIndexServices
	{
		static readonly List<string> _Files = new List<string>();
		static readonly Dictionary<string, int> _Indices = new Dictionary<string, int>(StringComparer.OrdinalIgnoreCase);

		public static int IndexOf(string fileName)
		{
			if (string.IsNullOrEmpty(fileName))
				return -1;
			lock (_Files)
			{
				int index;
				if (!_Indices.TryGetValue(fileName, out index))
				{
					index = _Files.Count;
					_Files.Add(fileName);
					_Indices.Add(fileName, index);
				}
				return index;
			}
		}

		/// <summary>
		/// The file of the index; empty for an index no file has.
		/// </summary>
		public static string GetFileAt(int index)
		{
			lock (_Files)
				return index >= 0 && index < _Files.Count ? _Files[index] : string.Empty;
		}
	}
}
