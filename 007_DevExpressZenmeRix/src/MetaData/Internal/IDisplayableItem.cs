/*
 * Internal contract for appending an item's display text to a shared StringBuilder.
 */
using System.Text;
namespace DevExpress.ZenmeRix.MetaData.Internal {
	interface IDisplayableItem {
		void BuildDisplayText(StringBuilder builder, DisplayTextOptions options);
	}
}
