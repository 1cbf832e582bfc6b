/*
 * Supplies the default entry for cached table floating positions: no horizontal or vertical
 * alignment, anchored horizontally to the column and vertically to the page, with the other fields
 * left at their defaults.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region TableFloatingPositionInfoCache
	public class TableFloatingPositionInfoCache : UniqueItemsCache<TableFloatingPositionInfo> {
		protected override TableFloatingPositionInfo CreateDefaultItem() {
			return new TableFloatingPositionInfo() {
				HorizontalAlign = HorizontalAlignMode.None,
				VerticalAlign = VerticalAlignMode.None,
				HorizontalAnchor = HorizontalAnchorTypes.Column,
				VerticalAnchor = VerticalAnchorTypes.Page
			};
		}
	}
	#endregion
}
