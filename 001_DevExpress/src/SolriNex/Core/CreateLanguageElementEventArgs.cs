/*
 * Event data asking handlers to build a language element of ElementType; a handler stores what it
 * builds in Result.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public class CreateLanguageElementEventArgs
	{
		private LanguageElementType _ElementType;
		private LanguageElement _Result;

		public CreateLanguageElementEventArgs()
		{
			_Result = null;
		}

		public CreateLanguageElementEventArgs(LanguageElementType type)
		{
			_ElementType = type;
			_Result = null;
		}

		/// <summary>
		/// Also clears Result, so a reused instance never hands back the element from an earlier
		/// request.
		/// </summary>
		internal void SetValues(LanguageElementType type)
		{
			_ElementType = type;
			_Result = null;
		}

		public LanguageElementType ElementType
		{
			get { return _ElementType; }
		}

		public LanguageElement Result
		{
			get { return _Result; }
			set
			{
				if (_Result == value)
					return;
				_Result = value;
			}
		}
	}
}
