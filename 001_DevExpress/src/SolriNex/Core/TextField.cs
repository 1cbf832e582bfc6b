using System.Collections;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// A field of a text document: the text between two edit points that the user fills in.
	/// </summary>
	public class TextField
	{
		EditPoint _Start;
		EditPoint _End;

		public TextField(EditPoint start, EditPoint end)
		{
			_Start = start;
			_End = end;
		}

		public EditPoint Start { get { return _Start; } }
		public EditPoint End { get { return _End; } }
	}

	/// <summary>
	/// The text fields of a document (TextDocument.TextFields).
	/// </summary>
	public class TextFields : CollectionBase
	{
		public int Add(TextField field)
		{
			return InnerList.Add(field);
		}
	}

	/// <summary>
	/// Where the caret goes when the fields of a document are done.
	/// </summary>
	public class TextFieldTarget
	{
		EditPoint _Location;

		public TextFieldTarget(EditPoint location)
		{
			_Location = location;
		}

		public EditPoint Location { get { return _Location; } }
	}
}
