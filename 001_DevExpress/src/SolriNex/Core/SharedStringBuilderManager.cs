/*
 * Supplies SharedStringBuilder instances to the base manager; Request casts the result of Allocate
 * to that type.
 */
using DevExpress.SolriNex.Patterns;

namespace DevExpress.SolriNex.Core
{
	public class SharedStringBuilderManager : SharedObjectManager
	{
		protected override SharedObject CreateObject()
		{
			return new SharedStringBuilder();
		}

		public SharedStringBuilder Request()
		{
			return (SharedStringBuilder)Allocate();
		}
	}
}
