/*
 * Groups text-view adornments so they attach to and detach from a view together. AddPreview
 * collects them, skipping null, and Add attaches each one to the given view in the order it was
 * added, ignoring a null view. Remove detaches each one, and Clear detaches all before emptying
 * the list; duplicates are not prevented.
 */
using System.Collections.Generic;
using DevExpress.ZenmeRix.Adornments;
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core
{
    public class SimpleViewAdornmentGroup : ITextViewAdornment
    {
        public SimpleViewAdornmentGroup()
		{
			_Adornments = new List<ITextViewAdornment>();
		}
		List<ITextViewAdornment> _Adornments;
		public void AddPreview(ITextViewAdornment adornemnt)
		{
			if (adornemnt == null)
				return;
			_Adornments.Add(adornemnt);
		}
		public void Add(TextView textView)
		{
			if (textView == null)
				return;
			foreach (ITextViewAdornment adorment in _Adornments)
			{
				adorment.Add(textView);
			}
		}
		public void Remove()
		{
			foreach (ITextViewAdornment adorment in _Adornments)
			{
				adorment.Remove();
			}
		}
		public void Clear()
		{
			Remove();
			_Adornments.Clear();
		}
	}
}
