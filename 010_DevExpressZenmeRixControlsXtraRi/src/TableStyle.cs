/*
 * Table style with its own table, row and cell property sets and its own conditional formatting,
 * all created lazily from the style's document model. Each Get method resolves a property by
 * walking up the style chain. It returns this style's set when the mask's use flag is set there,
 * otherwise it asks the parent, and it yields null once it passes the root. Asking a deleted style
 * throws InvalidOperationException.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Localization;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit
{
	#region TableStyle
	public class TableStyle : Styles.StyleBase<TableStyle> {
		#region Fields
		#region Table
		TableProperties tableProperties;
		#endregion
		#region TableRow
		TableRowProperties tableRowProperties;
		#endregion
		#region TableCell
		TableCellProperties tableCellProperties;
		#endregion
		TableConditionalStyleProperties conditionalStyleProperties;
		#endregion
		/// <summary>
		/// A null parent makes this a root style, where lookups stop.
		/// </summary>
		public TableStyle(DocumentModel documentModel, TableStyle parent)
			: base(documentModel, parent) {
		}
		public TableStyle(DocumentModel documentModel)
			: this(documentModel, null) {
		}
		#region Properties
		/// <summary>
		/// Created on first read, with one conditional style for each condition type.
		/// </summary>
		public TableConditionalStyleProperties ConditionalStyleProperties {
			get {
				if (conditionalStyleProperties == null)
					conditionalStyleProperties = new TableConditionalStyleProperties(DocumentModel);
				return conditionalStyleProperties;
			}
		}
		internal TableProperties TableProperties {
			get {
				if (tableProperties == null) {
					tableProperties = new TableProperties(DocumentModel);
				}
				return tableProperties;
			}
		}
		internal TableRowProperties TableRowProperties {
			get {
				if (tableRowProperties == null)
					tableRowProperties = new TableRowProperties(DocumentModel);
				return tableRowProperties;
			}
		}
		internal TableCellProperties TableCellProperties {
			get {
				if (tableCellProperties == null) {
					tableCellProperties = new TableCellProperties(DocumentModel);
				}
				return tableCellProperties;
			}
		}
		#endregion
		#region GetXXXXProperties
		/// <summary>
		/// Example: if this style leaves a mask unset and its parent sets it, the parent's
		/// TableProperties is returned. If no style in the chain sets it, the result is null.
		/// </summary>
		public virtual TableProperties GetTableProperties(TablePropertiesOptions.Mask mask) {
			if (Deleted)
				Exceptions.ThrowInvalidOperationException(XtraRichTextEditStringId.Msg_UseDeletedStyleError);
			if (TableProperties.GetUse(mask))
				return TableProperties;
			if (Parent == null) return null;
			return Parent.GetTableProperties(mask);
		}
		public virtual TableRowProperties GetTableRowProperties(TableRowPropertiesOptions.Mask mask) {
			if (Deleted)
				Exceptions.ThrowInvalidOperationException(XtraRichTextEditStringId.Msg_UseDeletedStyleError);
			if (TableRowProperties.GetUse(mask))
				return TableRowProperties;
			if (Parent == null) return null;
			return Parent.GetTableRowProperties(mask);
		}
		public virtual TableCellProperties GetTableCellProperties(TableCellPropertiesOptions.Mask mask) {
			if (Deleted)
				Exceptions.ThrowInvalidOperationException(XtraRichTextEditStringId.Msg_UseDeletedStyleError);
			if (TableCellProperties.GetUse(mask))
				return TableCellProperties;
			if (Parent == null) return null;
			return Parent.GetTableCellProperties(mask);
		}
		#endregion
		/// <summary>
		/// Reads Parent without a null check, so the style must have a parent. Merging also creates
		/// any missing set on both sides through the lazy getters.
		/// </summary>
		protected override void MergePropertiesWithParent() {
			TableProperties.Merge(Parent.TableProperties);
			TableRowProperties.Merge(Parent.TableRowProperties);
			TableCellProperties.Merge(Parent.TableCellProperties);
		}
	}
	#endregion
}
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region TableConditions
	/// <summary>
	/// The private constructor keeps this holder of a constant from being instantiated.
	/// </summary>
	internal class TableConditions {
		public const int Count = 12;
		TableConditions() {
		}
	}
	#endregion
}
