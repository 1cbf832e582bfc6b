/*
 * A serializable exception whose message is given directly or built with String.Format from a
 * pattern.
 */
using System;

namespace DevExpress.ZenmeRix.MetaData.Internal
{
	[Serializable]
	class MetaDataException : Exception
	{
		public MetaDataException(string message) :
			base(message)
		{
		}

		public MetaDataException(string format, params object[] args) :
			base(String.Format(format, args))
		{
		}
	}
}
