using System;
using System.Collections;
using Microsoft.VisualStudio.TextManager.Interop;

namespace DevExpress.SolriNex.Core
{


  /// <summary>
  /// A collection that stores <see cref="ViewPaneBase"/> objects.
  /// </summary>
  public class ViewPaneCollection : CollectionBase
	{
    /// <summary>
    /// Adds a <see cref="ViewPaneBase"/> object to the end of the collection.
    /// </summary>
    /// <param name="viewPaneBase">The <see cref="ViewPaneBase"/> to be added to the end of the collection.</param>
    /// <returns>The position into which the new element was inserted.</returns>
    /// <example language="CSharp">
    /// The following code segment creates a class instance of a type descended from <c>ViewPaneBase</c>, and adds it to the end of the <c>ViewPaneCollection</c>.
    /// <code>
    /// MyViewPaneCollection.Add(new MyViewPane());
    /// </code>
    /// </example> 
    public int Add(ViewPaneBase viewPaneBase)
		{
			// Null and duplicate panes are accepted. CollectionBase does not reject either.
			return List.Add(viewPaneBase);
		}

    /// <summary>
    /// Returns the index in the collection of the specified <see cref="ViewPaneBase"/>.
    /// </summary>
    /// <param name="viewPaneBase">The <see cref="ViewPaneBase"/> for which to search.</param>
    /// <returns>The zero-based index of the specified <see cref="ViewPaneBase"/>.</returns>
    /// <example language="CSharp">
    /// The following code segment returns the position of the <c>MyViewPane</c> instance in the <c>ViewPaneCollection</c>.
    /// <code>
    /// int index = SolriNex.ViewPane.All.IndexOf(myViewPane);
    /// </code>
    /// </example> 
    public int IndexOf(ViewPaneBase viewPaneBase)
		{
			// Comparison is by reference, so an equal but distinct pane is not found. Returns -1
			// when the pane is absent.
			for (int i = 0; i < List.Count; i++)
			{
				if (this[i] ==  viewPaneBase)
				{
					return i;
				}
			}
			return -1;
		}

    /// <summary>
    /// Adds a <see cref="ViewPaneBase"/> object to the collection at the specified index.
    /// </summary>
    /// <param name="index">The position in the collection that will contain the new <see cref="ViewPaneBase"/>.</param>
    /// <param name="viewPaneBase">The <see cref="ViewPaneBase"/> to be added.</param>
    public void Insert(int index, ViewPaneBase viewPaneBase)
		{
			// The index must be between 0 and Count inclusive, otherwise CollectionBase throws.
			List.Insert(index, viewPaneBase);
		}
    /// <summary>
    /// Removes the specified <see cref="ViewPaneBase"/> from the collection.
    /// </summary>
    /// <param name="viewPaneBase">The <see cref="ViewPaneBase"/> to be removed.</param>
    public void Remove(ViewPaneBase viewPaneBase)
		{
			// Removes only the first match. Removing a pane that is not present throws
			// ArgumentException from CollectionBase.
			List.Remove(viewPaneBase);
		}
    /// <summary>
    /// Searches this collection for the specified <see cref="ViewPaneBase"/>.
    /// </summary>
    /// <param name="viewPaneBase">The <see cref="ViewPaneBase"/> for which to search.</param>
    /// <returns>The <see cref="ViewPaneBase"/> if found in this collection, otherwise null.</returns>
    /// <example language="CSharp">
    /// The following code segment determines whether the <see cref="ViewPaneBase"/> object is present in this collection.
    /// <code>
    /// ViewPaneBase result = this.Find(value);
    /// </code>
    /// </example> 
    public ViewPaneBase Find(ViewPaneBase viewPaneBase)
		{
			// A reference-equality search like IndexOf. Because a match returns the argument
			// itself, this is equivalent to a membership test.
			foreach (ViewPaneBase var in this)
				if (var == viewPaneBase)
					return var;
			return null;
		}
    /// <summary>
    /// Returns a value indicating whether the specified <see cref="ViewPaneBase"/> exists in this collection.
    /// </summary>
    /// <param name="viewPaneBase">The <see cref="ViewPaneBase"/> for which to search.</param>
    /// <returns>True if the specified <see cref="ViewPaneBase"/> exists in this collection; otherwise, false.</returns>
    public bool Contains(ViewPaneBase viewPaneBase)
		{
			// Passing null always gives false, even if the list holds null entries.
			return Find(viewPaneBase) != null;
		}

    /// <summary>
    /// Gets or sets the <see cref="ViewPaneBase"/> object at the specified index.
    /// </summary>
    /// <param name="index">The zero-based index of the element to get or set</param>
    /// <returns>The <see cref="ViewPaneBase"/> object at the specified index.</returns>
    /// <example language="CSharp">
    /// The example shows how to get the first <c>ViewPane</c> in a collection as <c>MyViewPane</c>.
    /// <code>
    /// ViewPane = SolriNex.ViewPane.All[0] as MyViewPane;
    /// </code>
    /// In this example, <c>ViewPane</c> represents a <c>ViewPane</c> property, typically found as a member of a derived SolriNex AddIn class.
    /// </example> 
    public ViewPaneBase this[int index]
		{
			get
			{
				// The cast throws if a non-ViewPaneBase entry was stored through the underlying
				// IList.
				return (ViewPaneBase)List[index];
			}
			set
			{
				List[index] = value;
			}
		}
	}
}
