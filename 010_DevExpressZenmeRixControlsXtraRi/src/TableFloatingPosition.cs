/*
 * Wraps the floating-position settings of a table in an index-based object whose info values come
 * from the document model's TableFloatingPositionInfoCache. Each property setter checks its value
 * and calls BeginChanging. If the value is unchanged, it calls EndChanging and returns; otherwise
 * it hands a small setter method and the new value to SetPropertyValue before EndChanging.
 * BeginChanging and EndChanging report to the owning properties container under
 * Properties.TableFloatingPosition, and do nothing when no owner was given.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region TableFloatingPosition
	public class TableFloatingPosition : IndexBasedObject<TableFloatingPositionInfo> {
		#region Fields
		IPropertiesContainer owner;
		#endregion
		/// <summary>
		/// Unlike TableGeneralSettings, the owner is not checked for null here; a null owner means
		/// changes are not reported.
		/// </summary>
		public TableFloatingPosition(DocumentModel documentModel, IPropertiesContainer owner)
			: base(documentModel) {
			this.owner = owner;
		}
		protected internal override UniqueItemsCache<TableFloatingPositionInfo> Cache { get { return DocumentModel.TableFloatingPositionInfoCache; } }
		#region Properties
		public int BottomFromText {
			get { return Info.BottomFromText; }
			set {
				// Distances from surrounding text must be zero or more; the same check guards the
				// other three FromText setters, while positions, alignments and anchors take any
				// value.
				if (value < 0)
					Exceptions.ThrowArgumentException("BottomFromText", value);
				// BeginChanging runs before the equality test, so the early-return path must also
				// call EndChanging to keep the pair balanced.
				BeginChanging();
				if (value == Info.BottomFromText) {
					EndChanging();
					return;
				}
				SetPropertyValue<int>(SetBottomFromText, value);
				EndChanging();
			}
		}
		/// <summary>
		/// Passed to SetPropertyValue along with the new value; it receives the info to change, and
		/// the other private Set methods follow the same shape.
		/// </summary>
		void SetBottomFromText(TableFloatingPositionInfo info, int value) {
			info.BottomFromText = value;
		}
		public int LeftFromText {
			get { return Info.LeftFromText; }
			set {
				if (value < 0)
					Exceptions.ThrowArgumentException("LeftFromText", value);
				BeginChanging();
				if (value == Info.LeftFromText) {
					EndChanging();
					return;
				}
				SetPropertyValue<int>(SetLeftFromText, value);
				EndChanging();
			}
		}
		void SetLeftFromText(TableFloatingPositionInfo info, int value) {
			info.LeftFromText = value;
		}
		public int TopFromText {
			get { return Info.TopFromText; }
			set {
				if (value < 0)
					Exceptions.ThrowArgumentException("TopFromText", value);
				BeginChanging();
				if (value == Info.TopFromText) {
					EndChanging();
					return;
				}
				SetPropertyValue<int>(SetTopFromText, value);
				EndChanging();
			}
		}
		void SetTopFromText(TableFloatingPositionInfo info, int value) {
			info.TopFromText = value;
		}
		public int RightFromText {
			get { return Info.RightFromText; }
			set {
				if (value < 0)
					Exceptions.ThrowArgumentException("RightFromText", value);
				BeginChanging();
				if (value == Info.RightFromText) {
					EndChanging();
					return;
				}
				SetPropertyValue<int>(SetRightFromText, value);
				EndChanging();
			}
		}
		void SetRightFromText(TableFloatingPositionInfo info, int value) {
			info.RightFromText = value;
		}
		/// <summary>
		/// A negative position places the table left of its anchor.
		/// </summary>
		public int TableHorizontalPosition {
			get { return Info.TableHorizontalPosition; }
			set {
				BeginChanging();
				if (value == Info.TableHorizontalPosition) {
					EndChanging();
					return;
				}
				SetPropertyValue<int>(SetTableHorizontalPosition, value);
				EndChanging();
			}
		}
		void SetTableHorizontalPosition(TableFloatingPositionInfo info, int value) {
			info.TableHorizontalPosition = value;
		}
		public int TableVerticalPosition {
			get { return Info.TableVerticalPosition; }
			set {
				BeginChanging();
				if (value == Info.TableVerticalPosition) {
					EndChanging();
					return;
				}
				SetPropertyValue<int>(SetTableVerticalPosition, value);
				EndChanging();
			}
		}
		void SetTableVerticalPosition(TableFloatingPositionInfo info, int value) {
			info.TableVerticalPosition = value;
		}
		public HorizontalAlignMode HorizontalAlign {
			get { return Info.HorizontalAlign; }
			set {
				BeginChanging();
				if (value == Info.HorizontalAlign) {
					EndChanging();
					return;
				}
				SetPropertyValue<HorizontalAlignMode>(SetHorizontalAlign, value);
				EndChanging();
			}
		}
		void SetHorizontalAlign(TableFloatingPositionInfo info, HorizontalAlignMode value) {
			info.HorizontalAlign = value;
		}
		public VerticalAlignMode VerticalAlign {
			get { return Info.VerticalAlign; }
			set {
				BeginChanging();
				if (value == Info.VerticalAlign) {
					EndChanging();
					return;
				}
				SetPropertyValue<VerticalAlignMode>(SetVerticalAlign, value);
				EndChanging();
			}
		}
		void SetVerticalAlign(TableFloatingPositionInfo info, VerticalAlignMode value) {
			info.VerticalAlign = value;
		}
		public HorizontalAnchorTypes HorizontalAnchor {
			get { return Info.HorizontalAnchor; }
			set {
				BeginChanging();
				if (value == Info.HorizontalAnchor) {
					EndChanging();
					return;
				}
				SetPropertyValue<HorizontalAnchorTypes>(SetHorizontalAnchor, value);
				EndChanging();
			}
		}
		void SetHorizontalAnchor(TableFloatingPositionInfo info, HorizontalAnchorTypes value) {
			info.HorizontalAnchor = value;
		}
		public VerticalAnchorTypes VerticalAnchor {
			get { return Info.VerticalAnchor; }
			set {
				BeginChanging();
				if (value == Info.VerticalAnchor) {
					EndChanging();
					return;
				}
				SetPropertyValue<VerticalAnchorTypes>(SetVerticalAnchor, value);
				EndChanging();
			}
		}
		void SetVerticalAnchor(TableFloatingPositionInfo info, VerticalAnchorTypes value) {
			info.VerticalAnchor = value;
		}
		#endregion
		/// <summary>
		/// True when no horizontal alignment mode is chosen (None), as in the cache's default item.
		/// </summary>
		internal bool IsHorizontalAbsolutePositionUse { get { return HorizontalAlign == HorizontalAlignMode.None; } }
		internal bool IsVerticalAbsolutePositionUse { get { return VerticalAlign == VerticalAlignMode.None; } }
		internal IPropertiesContainer Owner { get { return owner; } }
		/// <summary>
		/// Copies all fields of newPosition's info into an info obtained for modification, then
		/// swaps it in with ReplaceInfo inside one BeginChanging/EndChanging pair, so the whole
		/// copy is reported as a single change rather than one per property.
		/// </summary>
		public void CopyFrom(TableFloatingPosition newPosition) {
			TableFloatingPositionInfo info = GetInfoForModification();
			info.CopyFrom(newPosition.Info);
			BeginChanging();
			ReplaceInfo(info);
			EndChanging();
		}
		/// <summary>
		/// Because it is virtual, a subclass can override how changes are reported; the null check
		/// matches the unchecked owner from the constructor.
		/// </summary>
		protected virtual void BeginChanging() {
			if (Owner != null)
				Owner.BeginChanging(Properties.TableFloatingPosition);
		}
		protected virtual void EndChanging() {
			if (Owner != null)
				Owner.EndChanging();
		}
	}
	#endregion
}
