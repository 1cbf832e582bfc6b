/*
 * Formatting that a table style applies under one condition type, split into table, row and cell
 * property sets. The three sets are created on first access from the document model given at
 * construction. The Get methods return a set only when its use flag for the requested mask is set.
 * Unlike TableStyle, there is no parent to fall back on, so an unset mask yields null.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region TableConditionalStyle
	public class TableConditionalStyle {
		#region Fields
		readonly ConditionalTableStyleFormattingTypes conditionType;
		DocumentModel documentModel;
		#region Table
		TableProperties tableProperties;
		#endregion
		#region TableRow
		TableRowProperties tableRowProperties;
		#endregion
		#region TableCell
		TableCellProperties tableCellProperties;
		#endregion
		#endregion
		/// <summary>
		/// The document model must not be null, because each lazily created property set is built
		/// from it.
		/// </summary>
		public TableConditionalStyle(DocumentModel documentModel, ConditionalTableStyleFormattingTypes conditionType) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			this.documentModel = documentModel;
			this.conditionType = conditionType;
		}
		#region Properties
		public DocumentModel DocumentModel { get { return documentModel; } }
		public ConditionalTableStyleFormattingTypes ConditionType { get { return conditionType; } }
		internal TableProperties TableProperties {
			get {
				if (tableProperties == null)
					tableProperties = new TableProperties(DocumentModel);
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
				if (tableCellProperties == null)
					tableCellProperties = new TableCellProperties(DocumentModel);
				return tableCellProperties;
			}
		}
		#endregion
		public virtual TableProperties GetTableProperties(TablePropertiesOptions.Mask mask) {
			if (TableProperties.GetUse(mask))
				return TableProperties;
			return null;
		}
		public virtual TableRowProperties GetTableRowProperties(TableRowPropertiesOptions.Mask mask) {
			if (TableRowProperties.GetUse(mask))
				return TableRowProperties;
			return null;
		}
		public virtual TableCellProperties GetTableCellProperties(TableCellPropertiesOptions.Mask mask) {
			if (TableCellProperties.GetUse(mask))
				return TableCellProperties;
			return null;
		}
		/// <summary>
		/// Reading the properties on both sides creates any set that does not exist yet, so after a
		/// copy this condition always has all three sets.
		/// </summary>
		public void CopyFrom(TableConditionalStyle condition) {
			TableProperties.CopyFrom(condition.TableProperties);
			TableRowProperties.CopyFrom(condition.TableRowProperties);
			TableCellProperties.CopyFrom(condition.TableCellProperties);
		}
	}
	#endregion
}
