/*
 * Defines width units that differ only in which property they report to their owner when a change
 * begins, and groups them into four-sided cell margins and cell spacing. PreferredWidth,
 * TableIndent, MarginUnit and SpacingUnit each override BeginChanging to pass their own Properties
 * value to the shared IPropertiesContainer. CellMargins and CellSpacing build four units against
 * one owner, so a change to any side is reported under the same property. Their CopyFrom copies
 * all four sides inside one properties-update batch.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region PreferredWidth
	public class PreferredWidth : WidthUnit {
		#region Constructors
		public PreferredWidth(DocumentModel documentModel, IPropertiesContainer owner)
			: base(documentModel, owner) {
		}
		#endregion
		protected internal override void BeginChanging() {
			Owner.BeginChanging(Properties.PreferredWidth);
		}
	}
	#endregion
	#region TableIndent
	public class TableIndent : WidthUnit {
		#region Constructors
		public TableIndent(DocumentModel documentModel, IPropertiesContainer owner)
			: base(documentModel, owner) {
		}
		#endregion
		protected internal override void BeginChanging() {
			Owner.BeginChanging(Properties.TableIndent);
		}
	}
	#endregion
	#region MarginUnit
	public class MarginUnit : WidthUnit {
		public MarginUnit(DocumentModel documentModel, IPropertiesContainer owner)
			: base(documentModel, owner) {
			((IIndexBasedObject)this).Index = 1;
		}
		protected internal override void BeginChanging() {
			Owner.BeginChanging(Properties.CellMargins);
		}
	}
	#endregion
	#region CellMargins
	public class CellMargins {
		IPropertiesContainer owner;
		MarginUnit top;
		MarginUnit left;
		MarginUnit right;
		MarginUnit bottom;
		public CellMargins(DocumentModel documentModel, IPropertiesContainer owner) {
			if (owner == null)
				Exceptions.ThrowArgumentNullException("owner");
			this.owner = owner;
			top = new MarginUnit(documentModel, owner);
			left = new MarginUnit(documentModel, owner);
			right = new MarginUnit(documentModel, owner);
			bottom = new MarginUnit(documentModel, owner);
		}
		public WidthUnit Top { get { return top; } }
		public WidthUnit Left { get { return left; } }
		public WidthUnit Right { get { return right; } }
		public WidthUnit Bottom { get { return bottom; } }
		internal IPropertiesContainer Owner { get { return owner; } }
		/// <summary>
		/// The try/finally keeps BeginPropertiesUpdate and EndPropertiesUpdate paired even if a
		/// side's CopyFrom throws; a null newMargins fails on its first read, but the batch is
		/// still closed.
		/// </summary>
		public void CopyFrom(CellMargins newMargins) {
			Owner.BeginPropertiesUpdate();
			try {
				Top.CopyFrom(newMargins.Top);
				Left.CopyFrom(newMargins.Left);
				Right.CopyFrom(newMargins.Right);
				Bottom.CopyFrom(newMargins.Bottom);
			}
			finally {
				Owner.EndPropertiesUpdate();
			}
		}
	}
	#endregion
	#region SpacingUnit
	public class SpacingUnit : WidthUnit {
		public SpacingUnit(DocumentModel documentModel, IPropertiesContainer owner)
			: base(documentModel, owner) {
		}
		protected internal override void BeginChanging() {
			Owner.BeginChanging(Properties.CellSpacing);
		}
	}
	#endregion
	#region CellSpacing
	public class CellSpacing {
		IPropertiesContainer owner;
		SpacingUnit top;
		SpacingUnit left;
		SpacingUnit right;
		SpacingUnit bottom;
		public CellSpacing(DocumentModel documentModel, IPropertiesContainer owner) {
			if (owner == null)
				Exceptions.ThrowArgumentNullException("owner");
			this.owner = owner;
			top = new SpacingUnit(documentModel, owner);
			left = new SpacingUnit(documentModel, owner);
			right = new SpacingUnit(documentModel, owner);
			bottom = new SpacingUnit(documentModel, owner);
		}
		public WidthUnit Top { get { return top; } }
		public WidthUnit Left { get { return left; } }
		public WidthUnit Right { get { return right; } }
		public WidthUnit Bottom { get { return bottom; } }
		internal IPropertiesContainer Owner { get { return owner; } }
		/// <summary>
		/// Uses the same batching as CellMargins.CopyFrom, so the four side changes reach the owner
		/// as one update under CellSpacing.
		/// </summary>
		public void CopyFrom(CellSpacing newSpacing) {
			Owner.BeginPropertiesUpdate();
			try {
				Top.CopyFrom(newSpacing.Top);
				Left.CopyFrom(newSpacing.Left);
				Right.CopyFrom(newSpacing.Right);
				Bottom.CopyFrom(newSpacing.Bottom);
			}
			finally {
				Owner.EndPropertiesUpdate();
			}
		}
	}
	#endregion
}
