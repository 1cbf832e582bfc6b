/*
 * Wraps one Reference for reference events; the field starts null, the parameterless constructor
 * keeps it so, and internal SetValues and ClearValues refill or empty an existing instance.
 */
using System;
namespace DevExpress.SolriNex.Core
{
	public class ReferenceEventArgs : EventArgs
	{
		private Reference _Reference = null;

		internal ReferenceEventArgs() : base()
		{
			ClearValues();
		}

		internal ReferenceEventArgs(Reference reference) : base()
		{
			SetValues(reference);
		}

		internal void ClearValues()
		{
			_Reference = null;
		}

		internal void SetValues(Reference reference)
		{
			_Reference = reference;
		}
		public Reference Reference { get { return _Reference; } }
	}
}
