/*
 * Event argument carriers for code metric handlers. Each one wraps the element being asked about
 * and carries the handler's answer back to the raiser, which reads it after the handlers return: a
 * metric value, a validity flag or a comparer.
 */
using System.Collections;

namespace DevExpress.SolriNex.Extensions
{
	using System;
	using EnvDTE;
	using DevExpress.SolriNex.StructuralParser;

	public class GetMetricValueEventArgs : EventArgs
	{
		private int _Value;
		private LanguageElement _LanguageElement;

		public GetMetricValueEventArgs(LanguageElement element)
		{
			_LanguageElement = element;
		}

		public LanguageElement LanguageElement
		{
			get{return _LanguageElement;}
		}

		public int Value
		{
			get{return _Value;}
			set
			{
				if(_Value == value)
					return;

				_Value = value;
			}
		}
	}

	public class ValidMetricEventArgs : EventArgs
	{
		private LanguageElement _LanguageElement;
		/// <summary>
		/// Left false unless a handler sets it, so an unanswered query counts as invalid.
		/// </summary>
		public bool IsValid;

		public ValidMetricEventArgs(LanguageElement element)
		{
			_LanguageElement = element;
		}

		public LanguageElement LanguageElement
		{
			get{return _LanguageElement;}
		}
	}

	public class GetMetricComparerEventArgs : EventArgs
	{
		private IComparer _Comparer;
		public GetMetricComparerEventArgs()
		{
		}

		public IComparer Comparer
		{
			get { return _Comparer; }
			set { _Comparer = value; }
		}
	}
}
