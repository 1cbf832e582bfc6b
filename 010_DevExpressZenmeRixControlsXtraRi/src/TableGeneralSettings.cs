/*
 * Holds a table's general settings (layout, look, overlap flag and style band sizes) as an
 * index-based object whose info values live in the document model's TableGeneralSettingsInfoCache.
 * Each setter reports to the required owner through BeginChanging with its own Properties value.
 * If the value already matches, it closes with EndChanging and changes nothing; otherwise it
 * routes the new value through SetPropertyValue and a private setter method. CopyFrom comes in two
 * forms: one replaces the info without notifying the owner, the other goes through the setters
 * inside a properties-update batch.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region TableGeneralSettings
	public class TableGeneralSettings : IndexBasedObject<TableGeneralSettingsInfo> {
		#region Fields
		IPropertiesContainer owner;
		#endregion
		public TableGeneralSettings(DocumentModel documentModel, IPropertiesContainer owner)
			: base(documentModel) {
			// A null owner is rejected because every BeginChanging and EndChanging call goes to it
			// without a check.
			if (owner == null)
				Exceptions.ThrowArgumentNullException("owner");
			this.owner = owner;
		}
		protected internal override UniqueItemsCache<TableGeneralSettingsInfo> Cache { get { return DocumentModel.TableGeneralSettingsInfoCache; } }
		#region Properties
		#region TableLayout
		public TableLayoutType TableLayout {
			get { return Info.TableLayout; }
			set {
				BeginChanging(Properties.TableLayout);
				if (Info.TableLayout == value) {
					EndChanging();
					return;
				}
				SetPropertyValue<TableLayoutType>(SetTableLayout, value);
				EndChanging();
			}
		}
		void SetTableLayout(TableGeneralSettingsInfo settings, TableLayoutType value) {
			settings.TableLayout = value;
		}
		#endregion
		#region TableLook
		public TableLookType TableLook {
			get { return Info.TableLook; }
			set {
				BeginChanging(Properties.TableLook);
				if (Info.TableLook == value) {
					EndChanging();
					return;
				}
				SetPropertyValue<TableLookType>(SetTableLook, value);
				EndChanging();
			}
		}
		void SetTableLook(TableGeneralSettingsInfo settings, TableLookType value) {
			settings.TableLook = value;
		}
		#endregion
		public int TableStyleColBandSize {
			get { return Info.TableStyleColBandSize; }
			set {
				// Band sizes must be zero or more; the check runs before BeginChanging, so a
				// rejected value reports nothing to the owner.
				if (value < 0)
					Exceptions.ThrowArgumentException("TableStyleColBandSize", value);
				BeginChanging(Properties.TableStyleColBandSize);
				if (Info.TableStyleColBandSize == value) {
					EndChanging();
					return;
				}
				SetPropertyValue<int>(SetTableStyleColBandSize, value);
				EndChanging();
			}
		}
		void SetTableStyleColBandSize(TableGeneralSettingsInfo settings, int value) {
			settings.TableStyleColBandSize = value;
		}
		public int TableStyleRowBandSize {
			get { return Info.TableStyleRowBandSize; }
			set {
				if (value < 0)
					Exceptions.ThrowArgumentException("TableStyleRowBandSize", value);
				BeginChanging(Properties.TableStyleRowBandSize);
				if (Info.TableStyleRowBandSize == value) {
					EndChanging();
					return;
				}
				SetPropertyValue<int>(SetTableStyleRowBandSize, value);
				EndChanging();
			}
		}
		void SetTableStyleRowBandSize(TableGeneralSettingsInfo settings, int value) {
			settings.TableStyleRowBandSize = value;
		}
		public bool IsTableOverlap {
			get { return Info.IsTableOverlap; }
			set {
				BeginChanging(Properties.IsTableOverlap);
				if (Info.IsTableOverlap == value) {
					EndChanging();
					return;
				}
				SetPropertyValue<bool>(SetTableOverlap, value);
				EndChanging();
			}
		}
		void SetTableOverlap(TableGeneralSettingsInfo settings, bool value) {
			settings.IsTableOverlap = value;
		}
		#endregion
		internal IPropertiesContainer Owner { get { return owner; } }
		/// <summary>
		/// Copies the info fields into a modifiable info and swaps it in with ReplaceInfo without
		/// any BeginChanging or EndChanging call, so the owner is not notified from here.
		/// </summary>
		public void CopyFrom(TableGeneralSettingsInfo newInfo) {
			TableGeneralSettingsInfo info = GetInfoForModification();
			info.CopyFrom(newInfo);
			ReplaceInfo(info);
		}
		public void CopyFrom(TableGeneralSettings newSettings) {
			// Each assignment goes through its setter, so unchanged values are skipped and band
			// sizes are range-checked; the finally ends the update batch even if a setter throws.
			Owner.BeginPropertiesUpdate();
			try {
				TableLayout = newSettings.TableLayout;
				TableLook = newSettings.TableLook;
				IsTableOverlap = newSettings.IsTableOverlap;
				TableStyleColBandSize = newSettings.TableStyleColBandSize;
				TableStyleRowBandSize = newSettings.TableStyleRowBandSize;
			}
			finally {
				Owner.EndPropertiesUpdate();
			}
		}
		protected virtual void BeginChanging(Properties changedProperty) {
			Owner.BeginChanging(changedProperty);
		}
		protected virtual void EndChanging() {
			Owner.EndChanging();
		}
	}
	#endregion
}
