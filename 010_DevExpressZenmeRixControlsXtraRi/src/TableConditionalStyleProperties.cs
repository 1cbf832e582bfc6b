/*
 * Keeps one TableConditionalStyle for each value of ConditionalTableStyleFormattingTypes except
 * None. All of them are built at construction against the same document model.
 */
using System.Collections.Generic;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region TableConditionalStyleProperties
	public class TableConditionalStyleProperties {
		#region Fields
		readonly Dictionary<ConditionalTableStyleFormattingTypes, TableConditionalStyle> items;
		#endregion
		public TableConditionalStyleProperties(DocumentModel documentModel) {
			this.items = new Dictionary<ConditionalTableStyleFormattingTypes, TableConditionalStyle>();
			InitializeItems(documentModel);
		}
		#region Properties
		/// <summary>
		/// This is a dictionary lookup, so asking for None throws KeyNotFoundException instead of
		/// returning null.
		/// </summary>
		public TableConditionalStyle this[ConditionalTableStyleFormattingTypes condition] {
			get {
				return items[condition];
			}
		}
		internal Dictionary<ConditionalTableStyleFormattingTypes, TableConditionalStyle> Items { get { return items; } }
		#endregion
		/// <summary>
		/// Copies condition by condition, matched by ConditionType. The source must hold an entry
		/// for every type this instance holds.
		/// </summary>
		public void CopyFrom(TableConditionalStyleProperties conditionalProperties) {
			foreach(TableConditionalStyle item in Items.Values)
				item.CopyFrom(conditionalProperties[item.ConditionType]);
		}
		#region InitializeItems
		void InitializeItems(DocumentModel documentModel) {
			// Enum.GetValues lists each defined value once, so no key is added twice.
			foreach(int value in System.Enum.GetValues(typeof(ConditionalTableStyleFormattingTypes))) {
				ConditionalTableStyleFormattingTypes type = (ConditionalTableStyleFormattingTypes)value;
				if (type == ConditionalTableStyleFormattingTypes.None)
					continue;
				this.Items.Add(type, new TableConditionalStyle(documentModel, type));
			}
		}
		#endregion
	}
	#endregion
}
