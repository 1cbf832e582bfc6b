/*
 * Pairs a Mutex with an XmlTextWriter: the constructor switches the writer to indented output, and
 * Dispose closes the writer before it releases the mutex.
 */
using System;
using System.Threading;
using System.Xml;


namespace DevExpress.SolriNex.Core.Settings
{
	internal class XmlTextWriterContainer : IDisposable
	{
		private Mutex _Mutex;

		private XmlTextWriter _Writer;

		public XmlTextWriterContainer(Mutex mutex, XmlTextWriter writer)
		{
			if (mutex == null)
			{
				throw new ArgumentNullException("mutex", "mutex is null.");
			}
			if (writer == null)
			{
				throw new ArgumentNullException("writer", "writer is null.");
			}
			_Mutex = mutex;
			_Writer = writer;

			_Writer.Formatting = Formatting.Indented;
			_Writer.Indentation = 1;
		}

		/// <summary>
		/// Nulling the fields makes a second Dispose do nothing; ReleaseMutex throws unless the
		/// calling thread owns the mutex.
		/// </summary>
		public void Dispose()
		{
			if (_Writer != null)
			{
				_Writer.Close();
			}
			_Writer = null;

			if (_Mutex != null)
			{
				_Mutex.ReleaseMutex();
			}
			_Mutex = null;
		}

		public XmlTextWriter Writer
		{
			get
			{
				return _Writer;
			}
		}
	}
}
