/*
 * A TextReference that also carries the linked-identifier list its range belongs to.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public class LinkReference : TextReference
	{
		private ILinkedIdentifierList _List;

		public LinkReference(SmartTextBuffer buffer, SourceRange range, ILinkedIdentifierList list) : base(buffer, range)
		{
			_List = list;
		}
		public override TextReference Clone()
		{
			// The clone shares the same list object with this reference.
			return new LinkReference(Buffer, Range, _List);
		}
		public override void CopyProperties(TextReference reference)
		{
			base.CopyProperties(reference);
			// A plain TextReference leaves this reference's list unchanged.
			if(reference is LinkReference)
				_List = ((LinkReference)reference).List;
		}
		public void ClearFields()
		{
			_List = null;
		}
		public ILinkedIdentifierList List { get { return _List; } }
	}
}
