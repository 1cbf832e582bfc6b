/*
 * Availability arguments with an optional own SmartTagContext, set after the base constructor has
 * reset and copied the captions; without arguments or with a null context, reads use the global
 * context.
 */
using DevExpress.SolriNex.Core;
using DevExpress.Refactor.Core;

namespace DevExpress.SolriNex.Core
{
	public class CheckContentAvailabilityEventArgs : CheckAvailabilityEventArgs
	{
		internal CheckContentAvailabilityEventArgs()
		{
		}

		internal CheckContentAvailabilityEventArgs(string menuCaption, string hintCaption, string hintText)
			:this(menuCaption, hintCaption, hintText, null)
		{
		}
		
		internal CheckContentAvailabilityEventArgs(string menuCaption, string hintCaption, string hintText, SmartTagContext context)
		: base( menuCaption, hintCaption, hintText)
		{
			_Context = context;
		}
	}
}
