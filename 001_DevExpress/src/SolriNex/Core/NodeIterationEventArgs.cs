using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The node a range iteration has reached; a handler sets StopIteration to end the walk. One
	/// instance is reused for every node.
	/// </summary>
	public class NodeIterationEventArgs : EventArgs
	{
		private LanguageElement _LanguageElement;
		private bool _StopIteration;

		public NodeIterationEventArgs()
		{
		}

		protected internal virtual void ClearValues()
		{
			_LanguageElement = null;
			_StopIteration = false;
		}
		protected internal void SetValues(LanguageElement element)
		{
			ClearValues();
			_LanguageElement = element;
		}
		protected internal virtual void SetStopIteration(bool value)
		{
			_StopIteration = value;
		}
		internal void SetLanguageElement(LanguageElement element)
		{
			_LanguageElement = element;
		}

		public LanguageElement LanguageElement
		{
			get { return _LanguageElement; }
		}
		public bool StopIteration
		{
			get { return _StopIteration; }
			set { SetStopIteration(value); }
		}
	}
}
