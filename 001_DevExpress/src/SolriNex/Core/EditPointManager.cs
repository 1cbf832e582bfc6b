/*
 * Each RequestEditPoint overload passes Allocate a CreateType tag followed by the arguments that
 * tag goes with (line and offset, a position, or a SourcePoint), then casts the returned shared
 * object back to EditPoint; the overloads without a name forward string.Empty as the name.
 */
using DevExpress.SolriNex.Patterns;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The pool of edit points: a released point is handed out again, set to the new document and
	/// place.
	/// </summary>
	public class EditPointManager : SharedObjectManager
	{
		/// <summary>
		/// Supplies the objects that Allocate hands out, and returning an EditPoint here is what
		/// makes the casts in the overloads below hold.
		/// </summary>
		protected override SharedObject CreateObject()
		{
			return new EditPoint();
		}

		public EditPoint RequestEditPoint(TextDocument document, int line, int offset, string name)
		{
			return (EditPoint)Allocate(EditPoint.CreateType.ByLineOffset, document, line, offset, name);
		}
		public EditPoint RequestEditPoint(TextDocument document, int line, int offset)
		{
			return RequestEditPoint(document, line, offset, string.Empty);
		}
		public EditPoint RequestEditPoint(TextDocument document, int position, string name)
		{
			return (EditPoint)Allocate(EditPoint.CreateType.ByPosition, document, position, name);
		}
		public EditPoint RequestEditPoint(TextDocument document, int position)
		{
			return RequestEditPoint(document, position, string.Empty);
		}
		public EditPoint RequestEditPoint(TextDocument document, SourcePoint point, string name)
		{
			return (EditPoint)Allocate(EditPoint.CreateType.BySourcePoint, document, point, name);
		}
		public EditPoint RequestEditPoint(TextDocument document, SourcePoint point)
		{
			return RequestEditPoint(document, point, string.Empty);
		}
	}
}
