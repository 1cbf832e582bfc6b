using System.Collections;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// 	<para>
	/// 		Collection of editor windows (implementation).
	/// 	</para>
	/// </summary>
	public class WindowCollection: CollectionBase {
		/// <summary>
		/// 	<para>
		/// 		Adds a window to this collection.
		/// 	</para>
		/// </summary>
		public void Add(Window aWindow){
			InnerList.Add(aWindow);
		}

		/// <summary>
		/// 	<para>
		/// 		Removes a window from this collection.
		/// 	</para>
		/// </summary>
		public void Remove(Window aWindow){
			InnerList.Remove(aWindow);
		}
      
		/// <summary>
		/// 	<para>
		/// 		Hides all windows in this collection and clears it.
		/// 	</para>
		/// </summary>
		public void Disconnect() {
			// Windows are hidden before the list is cleared; a null entry is skipped, not hidden,
			// and clearing an empty collection does nothing.
			foreach (Window lWindow in this)
				if (lWindow != null)
					lWindow.Visible = false;
			InnerList.Clear();
		}
				
		/// <summary>
		/// 	<para>
		/// 		Returns the window at the specified index.
		/// 	</para>
		/// </summary>
		public Window this[int aIndex] {
			// The cast throws if something other than a Window was stored through the inner list;
			// an index out of range throws as usual.
			get {return (Window)InnerList[aIndex];}
		}
	} // WindowCollection
}
