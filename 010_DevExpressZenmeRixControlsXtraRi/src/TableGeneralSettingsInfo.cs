/*
 * Stores the plain values behind table general settings, with field-by-field copying, cloning and
 * equality. Its cache's default entry sets both band sizes to 1, allows overlap, and uses Autofit
 * layout with no table look.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
#region using
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables;
#endregion using
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public class TableGeneralSettingsInfo : ICloneable<TableGeneralSettingsInfo> {
		#region Fields
		int tableStyleColBandSize;
		int tableStyleRowBandSize;
		bool isTableOverlap;
		#region Fields
		TableLayoutType tableLayout;
		TableLookType tableLook;
		#endregion
		#endregion
		#region Properties
		public int TableStyleColBandSize { get { return tableStyleColBandSize; } set { tableStyleColBandSize = value; } }
		public int TableStyleRowBandSize { get { return tableStyleRowBandSize; } set { tableStyleRowBandSize = value; } }
		public bool IsTableOverlap { get { return isTableOverlap; } set { isTableOverlap = value; } }
		#region Properties
		public TableLayoutType TableLayout { get { return tableLayout; } set { tableLayout = value; } }
		public TableLookType TableLook { get { return tableLook; } set { tableLook = value; } }
		#endregion
		#endregion
		#region ISupportsCopyFrom<TableGeneralSettingsInfo> Members
		/// <summary>
		/// Copies all five fields; Clone relies on this to produce a new instance with the same
		/// values.
		/// </summary>
		public void CopyFrom(TableGeneralSettingsInfo info) {
			TableStyleColBandSize = info.TableStyleColBandSize;
			TableStyleRowBandSize = info.TableStyleRowBandSize;
			IsTableOverlap = info.IsTableOverlap;
			TableLayout = info.TableLayout;
			TableLook = info.TableLook;
		}
		#endregion
		#region ICloneable<TableGeneralSettingsInfo> Members
		public TableGeneralSettingsInfo Clone() {
			TableGeneralSettingsInfo result = new TableGeneralSettingsInfo();
			result.CopyFrom(this);
			return result;
		}
		#endregion
		public override bool Equals(object obj) {
			TableGeneralSettingsInfo info = obj as TableGeneralSettingsInfo;
			if (info == null)
				return false;
			// Equality compares the same five fields that CopyFrom copies, so a copy or clone
			// equals its source.
			return
				TableLayout == info.TableLayout &&
				TableLook == info.TableLook &&
				IsTableOverlap == info.IsTableOverlap &&
				TableStyleColBandSize == info.TableStyleColBandSize &&
				TableStyleRowBandSize == info.TableStyleRowBandSize;
		}
		public override int GetHashCode() {
			return base.GetHashCode();
		}
	}
	public class TableGeneralSettingsInfoCache : UniqueItemsCache<TableGeneralSettingsInfo> {
		/// <summary>
		/// Default values handed out by the cache; band sizes of 1 pass the non-negative checks in
		/// TableGeneralSettings.
		/// </summary>
		protected override TableGeneralSettingsInfo CreateDefaultItem() {
			return new TableGeneralSettingsInfo() {
				TableStyleColBandSize = 1,
				TableStyleRowBandSize = 1,
				IsTableOverlap = true,
				TableLayout = TableLayoutType.Autofit,
				TableLook = TableLookType.None
			};
		}
	}
}
