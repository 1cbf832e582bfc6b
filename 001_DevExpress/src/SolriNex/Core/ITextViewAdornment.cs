/*
 * An adornment attached to a text view by Add and taken off by Remove.
 */
namespace DevExpress.SolriNex.Core
{
	public interface ITextViewAdornment
	{
		void Add(TextView textView);
		void Remove();
	}
}
