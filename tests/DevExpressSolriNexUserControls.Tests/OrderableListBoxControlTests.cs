/*
 * Drives an OrderableListBoxControl through its keyboard shortcuts via ProcessCmdKey. It checks
 * item order, the selection, and the move, delete and add events. The List subclass seeds three
 * items and exposes Press, whose result tells whether the key was handled.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using DevExpress.SolriNex.UserControls;
using Xunit;

public class OrderableListBoxControlTests {
	/// <summary>The list as a form holds it, with the keys the user presses handed to it.</summary>
	class List : OrderableListBoxControl {
		public List(bool showDelete = false, bool showAdd = false) {
			((ISupportInitialize)this).BeginInit();
			// Button visibility and the items are set between BeginInit and EndInit, the way a
			// form's designer code sets them.
			ShowDeleteButton = showDelete;
			ShowAddButton = showAdd;
			foreach (string item in new[] { "Alpha", "Beta", "Gamma" }) Items.Add(item);
			((ISupportInitialize)this).EndInit();
		}
		public bool Press(Keys keys) {
			Message msg = new Message();
			// An empty Message is passed, so handling depends on the keys alone.
			return ProcessCmdKey(ref msg, keys);
		}
		/// <summary>
		/// The items are joined with commas, for example Alpha,Gamma,Beta.
		/// </summary>
		public string Order { get { return string.Join(",", Items.Cast<string>()); } }
	}

	[Fact]
	public void CtrlDownMovesTheSelectedItemAndReportsItsIndexes() {
		List list = new List();
		var moves = new List<ItemMovedEventArgs>();
		list.ItemMoved += (s, e) => moves.Add(e);
		list.SelectedIndex = 1;
		Assert.True(list.Press(Keys.Control | Keys.Down));
		Assert.Equal("Alpha,Gamma,Beta", list.Order);
		Assert.Equal("Beta", list.SelectedItem);
		ItemMovedEventArgs moved = Assert.Single(moves);
		Assert.Equal("Beta", moved.Item);
		// The indexes are the positions before and after the move: 1 to 2.
		Assert.Equal(1, moved.OldIndex);
		Assert.Equal(2, moved.NewIndex);
		Assert.True(list.Press(Keys.Control | Keys.Up));
		// Two Ctrl+Up presses take Beta from index 2 up to index 0.
		Assert.True(list.Press(Keys.Control | Keys.Up));
		Assert.Equal("Beta,Alpha,Gamma", list.Order);
	}

	[Fact]
	public void NoMoveBeyondEitherEndOrWithTheButtonHidden() {
		List list = new List();
		list.ItemMoved += (s, e) => Assert.Fail("moved");
		list.SelectedIndex = 0;
		// Ctrl+Up at index 0 and Ctrl+Down at the last index are not handled and raise no event.
		Assert.False(list.Press(Keys.Control | Keys.Up));
		list.SelectedIndex = 2;
		Assert.False(list.Press(Keys.Control | Keys.Down));
		list.SelectedIndex = 1;
		// Hiding the move-down button also turns off Ctrl+Down, even from an index that could
		// move.
		list.ShowMoveDownButton = false;
		Assert.False(list.Press(Keys.Control | Keys.Down));
		Assert.Equal("Alpha,Beta,Gamma", list.Order);
	}

	[Fact]
	public void DeleteAsksItsHandlerAndKeepsTheItemWhenCancelled() {
		List list = new List(showDelete: true);
		bool cancel = true;
		list.ItemDeleting += (s, e) => { Assert.Equal("Beta", e.Item); e.Cancel = cancel; };
		list.SelectedIndex = 1;
		// A cancelled delete still counts as handled, but Beta stays in the list.
		Assert.True(list.Press(Keys.Control | Keys.Delete));
		Assert.Equal("Alpha,Beta,Gamma", list.Order);
		cancel = false;
		Assert.True(list.Press(Keys.Control | Keys.Delete));
		Assert.Equal("Alpha,Gamma", list.Order);
		// Without ShowDeleteButton, Ctrl+Delete is not handled.
		Assert.False(new List().Press(Keys.Control | Keys.Delete));
	}

	[Fact]
	public void AddTakesTheItemFromItsHandlerAndSelectsIt() {
		List list = new List(showAdd: true);
		int added = 0;
		list.ItemAdding += (s, e) => e.Item = "Delta";
		list.ItemAdded += (s, e) => added++;
		// Shift+Insert appends the item supplied by the ItemAdding handler, selects it, and raises
		// ItemAdded once.
		Assert.True(list.Press(Keys.Shift | Keys.Insert));
		Assert.Equal("Alpha,Beta,Gamma,Delta", list.Order);
		Assert.Equal("Delta", list.SelectedItem);
		Assert.Equal(1, added);
	}

	[Fact]
	public void AddWithoutAnItemOrDeleteWithoutASelectionChangesNothing() {
		List list = new List(showDelete: true, showAdd: true);
		list.ItemAdded += (s, e) => Assert.Fail("added");
		list.ItemDeleting += (s, e) => Assert.Fail("deleting");
		// No handler supplies an item here, so nothing is added; with nothing selected, the delete
		// handler is never asked.
		list.Press(Keys.Shift | Keys.Insert);
		list.Press(Keys.Control | Keys.Delete);
		Assert.Equal("Alpha,Beta,Gamma", list.Order);
	}
}
