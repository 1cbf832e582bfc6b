/*
 * Handler delegates for item selection, moving, duplicating, adding and deleting events, each
 * taking its own event-args type.
 */
namespace DevExpress.SolriNex.UserControls {
	public delegate void ItemSelectedEventHandler(object sender, ItemSelectedEventArgs e);
	public delegate void ItemMovedEventHandler(object sender, ItemMovedEventArgs e);
	public delegate void ItemDuplicatingEventHandler(object sender, ItemDuplicatingEventArgs e);
	public delegate void ItemAddingEventHandler(object sender, ItemAddingEventArgs e);
	public delegate void ItemDeletingEventHandler(object sender, ItemDeletingEventArgs e);
}
