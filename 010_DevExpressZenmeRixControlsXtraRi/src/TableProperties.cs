/*
 * Models table properties as parts (widths, borders, settings), each keeping its values in one
 * info object, and an owner whose own info is a bit mask of which parts are set. Every setter on a
 * part goes through Change: the owner's BeginChanging gets the part's Properties value, the setter
 * runs, and EndChanging then sets the mask bit that the owner's GetMask maps that value to.
 * CopyFrom copies every part inside one history transaction and then takes the source's mask.
 * Merge copies only the parts the owner lacks and the parent has.
 */
using System;
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public enum BorderLineStyle { None }
	public enum MergingState { None }
	public enum TextDirection { LeftToRightTopToBottom }
	public enum VerticalAlignment { Top }
	public enum TableRowAlignment { Left }
	public enum HeightUnitType { Auto }
	/// <summary>
	/// The parts of table, row and cell properties an owner is told are changing.
	/// </summary>
	public enum Properties {
		PreferredWidth, TableIndent, CellMargins, CellSpacing, TableLayout, TableLook, TableStyleColBandSize,
		TableStyleRowBandSize, IsTableOverlap, TableFloatingPosition, Borders, Height, WidthBefore, WidthAfter, GeneralSettings
	}
	/// <summary>
	/// Owns parts of a table's, row's or cell's properties and is told when one changes, so that it
	/// can mark that part as set.
	/// </summary>
	public interface IPropertiesContainer {
		void BeginChanging(Properties changedProperty);
		void EndChanging();
		void BeginPropertiesUpdate();
		void EndPropertiesUpdate();
	}
	/// <summary>
	/// A part of a properties container (a width, a border, settings) kept as one cached info.
	/// A change is bracketed by telling the owner which part changes.
	/// </summary>
	public abstract class PropertiesPart<TInfo> : IndexBasedObject<TInfo> where TInfo : class, ICloneable<TInfo> {
		/// <summary>
		/// The container told about every change of this part; several parts can share one owner,
		/// as the four or six borders do.
		/// </summary>
		readonly IPropertiesContainer owner;
		/// <summary>
		/// Passed to the owner's BeginChanging, where GetMask turns it into the owner's own mask
		/// bit.
		/// </summary>
		readonly Properties property;
		protected PropertiesPart(DocumentModel documentModel, IPropertiesContainer owner, Properties property) : base(documentModel) {
			this.owner = owner;
			this.property = property;
		}
		internal IPropertiesContainer Owner { get { return owner; } }
		/// <summary>
		/// Virtual so that a part can report a different Properties value than the one given to the
		/// constructor.
		/// </summary>
		protected internal virtual void BeginChanging() {
			owner.BeginChanging(property);
		}
		protected internal virtual void EndChanging() {
			owner.EndChanging();
		}
		/// <summary>
		/// The order matters: the owner records the part in BeginChanging, the setter and value go
		/// to SetPropertyValue, and only then does EndChanging mark the part as set in the owner's
		/// mask.
		/// </summary>
		protected void Change<T>(Action<TInfo, T> setter, T value) {
			BeginChanging();
			SetPropertyValue(setter, value);
			EndChanging();
		}
		/// <summary>
		/// Hands a clone of the source's info to ReplaceInfo; because this is bracketed like any
		/// other change, the owner marks this part as set even when the values already matched.
		/// </summary>
		protected void CopyInfoFrom(PropertiesPart<TInfo> part) {
			BeginChanging();
			ReplaceInfo(part.Info.Clone());
			EndChanging();
		}
	}
	/// <summary>
	/// A width with its unit, owned by a properties container.
	/// </summary>
	public abstract class WidthUnit : PropertiesPart<WidthUnitInfo> {
		protected WidthUnit(DocumentModel documentModel, IPropertiesContainer owner) : base(documentModel, owner, Properties.PreferredWidth) {
		}
		protected internal override UniqueItemsCache<WidthUnitInfo> Cache { get { return DocumentModel.UnitInfoCache; } }
		/// <summary>
		/// Type and Value skip Change when the new value equals the current one, so assigning the
		/// current value does not mark the width as set in the owner.
		/// </summary>
		public WidthUnitTypes Type { get { return Info.Type; } set { if (Info.Type != value) Change((info, v) => info.Type = v, value); } }
		public int Value { get { return Info.Value; } set { if (Info.Value != value) Change((info, v) => info.Value = v, value); } }
		/// <summary>
		/// Re-declared abstract, so each concrete width must decide which Properties value it
		/// reports to its owner.
		/// </summary>
		protected internal abstract override void BeginChanging();
		public void CopyFrom(WidthUnit unit) {
			CopyInfoFrom(unit);
		}
	}
	public class HeightUnitInfo : ICloneable<HeightUnitInfo> {
		public HeightUnitType Type { get; set; }
		public int Value { get; set; }
		public HeightUnitInfo Clone() {
			return new HeightUnitInfo { Type = Type, Value = Value };
		}
		public override bool Equals(object obj) {
			HeightUnitInfo other = obj as HeightUnitInfo;
			return other != null && other.Type == Type && other.Value == Value;
		}
		public override int GetHashCode() {
			// Shift binds tighter than OR, so this is (Type << 3) | Value; Type Auto (0) with
			// Value 240 hashes to 240. Values above 7 overlap the Type bits, and Equals still
			// tells such infos apart.
			return (int)Type << 3 | Value;
		}
	}
	public class HeightUnitInfoCache : UniqueItemsCache<HeightUnitInfo> {
		protected override HeightUnitInfo CreateDefaultItem() {
			return new HeightUnitInfo();
		}
	}
	/// <summary>
	/// A row height with its kind (automatic, at least, exactly).
	/// </summary>
	public class HeightUnit : PropertiesPart<HeightUnitInfo> {
		public HeightUnit(DocumentModel documentModel, IPropertiesContainer owner) : base(documentModel, owner, Properties.Height) {
		}
		protected internal override UniqueItemsCache<HeightUnitInfo> Cache { get { return DocumentModel.HeightUnitInfoCache; } }
		/// <summary>
		/// Unlike WidthUnit, these setters always call Change, so assigning the current value still
		/// marks Height as set in the owner.
		/// </summary>
		public HeightUnitType Type { get { return Info.Type; } set { Change((info, v) => info.Type = v, value); } }
		public int Value { get { return Info.Value; } set { Change((info, v) => info.Value = v, value); } }
		public void CopyFrom(HeightUnit unit) {
			CopyInfoFrom(unit);
		}
	}
	/// <summary>
	/// A border line: style, width and colour.
	/// </summary>
	public class BorderInfo : ICloneable<BorderInfo> {
		public BorderLineStyle Style { get; set; }
		public int Width { get; set; }
		public Color Color { get; set; }
		public BorderInfo Clone() {
			return new BorderInfo { Style = Style, Width = Width, Color = Color };
		}
		public override bool Equals(object obj) {
			BorderInfo other = obj as BorderInfo;
			return other != null && other.Style == Style && other.Width == Width && other.Color == Color;
		}
		public override int GetHashCode() {
			// Shift binds tighter than XOR, so this is Style ^ (Width << 4) ^ ARGB; style None
			// (0), width 2 and a colour whose ARGB is 0 give 32.
			return (int)Style ^ Width << 4 ^ Color.ToArgb();
		}
	}
	public class BorderInfoCache : UniqueItemsCache<BorderInfo> {
		protected override BorderInfo CreateDefaultItem() {
			return new BorderInfo();
		}
	}
	public class Border : PropertiesPart<BorderInfo> {
		public Border(DocumentModel documentModel, IPropertiesContainer owner) : base(documentModel, owner, Properties.Borders) {
		}
		protected internal override UniqueItemsCache<BorderInfo> Cache { get { return DocumentModel.BorderInfoCache; } }
		/// <summary>
		/// These setters always call Change, even for an unchanged value, so any assignment marks
		/// Borders as set in the owner.
		/// </summary>
		public BorderLineStyle Style { get { return Info.Style; } set { Change((info, v) => info.Style = v, value); } }
		public int Width { get { return Info.Width; } set { Change((info, v) => info.Width = v, value); } }
		public Color Color { get { return Info.Color; } set { Change((info, v) => info.Color = v, value); } }
		public void CopyFrom(Border border) {
			CopyInfoFrom(border);
		}
	}
	/// <summary>
	/// The borders of a cell: its four sides.
	/// </summary>
	public class TableCellBorders {
		/// <summary>
		/// All four sides share one owner and each reports Properties.Borders, so changing any
		/// single side marks the whole borders part as set.
		/// </summary>
		public TableCellBorders(DocumentModel documentModel, IPropertiesContainer owner) {
			Left = new Border(documentModel, owner);
			Right = new Border(documentModel, owner);
			Top = new Border(documentModel, owner);
			Bottom = new Border(documentModel, owner);
		}
		public Border Left { get; private set; }
		public Border Right { get; private set; }
		public Border Top { get; private set; }
		public Border Bottom { get; private set; }
		/// <summary>
		/// Each side's copy is its own bracketed change; inside an owner's CopyFrom they all fall
		/// within one history transaction.
		/// </summary>
		public virtual void CopyFrom(TableCellBorders borders) {
			Left.CopyFrom(borders.Left);
			Right.CopyFrom(borders.Right);
			Top.CopyFrom(borders.Top);
			Bottom.CopyFrom(borders.Bottom);
		}
	}
	/// <summary>
	/// The borders of a table: its four sides and the lines between its rows and columns.
	/// </summary>
	public class TableBorders : TableCellBorders {
		public TableBorders(DocumentModel documentModel, IPropertiesContainer owner) : base(documentModel, owner) {
			InsideHorizontal = new Border(documentModel, owner);
			InsideVertical = new Border(documentModel, owner);
		}
		public Border InsideHorizontal { get; private set; }
		public Border InsideVertical { get; private set; }
		/// <summary>
		/// This overloads rather than overrides the virtual CopyFrom: a call made through a
		/// TableCellBorders-typed reference picks the base method and copies only the four outer
		/// sides.
		/// </summary>
		public void CopyFrom(TableBorders borders) {
			base.CopyFrom(borders);
			InsideHorizontal.CopyFrom(borders.InsideHorizontal);
			InsideVertical.CopyFrom(borders.InsideVertical);
		}
	}
	/// <summary>
	/// Options telling which parts of a properties set are set, as bits of a mask enum.
	/// </summary>
	public abstract class PropertiesOptions<T, TMask> : ICloneable<T> where T : PropertiesOptions<T, TMask>, new() where TMask : struct {
		/// <summary>
		/// Bit field of set parts, one bit per mask member; 0 means nothing is set.
		/// </summary>
		int value;
		/// <summary>
		/// Converts the enum with Convert.ToInt32 and tests for any shared bit, so a combined mask
		/// returns true as soon as one of its bits is set.
		/// </summary>
		public bool GetVal(TMask mask) { return (value & Convert.ToInt32(mask)) != 0; }
		public void SetVal(TMask mask, bool bitVal) {
			// For example, value 0x3 with UseBorders (0x10) becomes 0x13 when bitVal is true;
			// clearing it again gives back 0x3.
			value = bitVal ? value | Convert.ToInt32(mask) : value & ~Convert.ToInt32(mask);
		}
		/// <summary>
		/// Sets bits 0 to 30, covering every mask member of the three mask enums; the sign bit
		/// stays clear.
		/// </summary>
		internal void SetAll() { value = 0x7FFFFFFF; }
		public T Clone() {
			T result = new T();
			result.value = value;
			return result;
		}
		public override bool Equals(object obj) {
			// Casts to T, so options of another type are never equal, even with the same bits.
			T other = obj as T;
			return other != null && other.value == value;
		}
		public override int GetHashCode() {
			return value;
		}
	}
	public class PropertiesOptionsCache<T, TMask> : UniqueItemsCache<T> where T : PropertiesOptions<T, TMask>, new() where TMask : struct {
		/// <summary>
		/// Index 0 sets nothing, index 1 (the document defaults') sets everything.
		/// </summary>
		protected override void InitItems() {
			// The all-set item is appended after what base.InitItems adds, so calling the base
			// first keeps it behind the default item.
			base.InitItems();
			T all = new T();
			all.SetAll();
			Items.Add(all);
		}
		protected override T CreateDefaultItem() {
			return new T();
		}
	}
	/// <summary>
	/// Properties made of parts (widths, borders, settings); Info holds which parts are set. A
	/// change to a part marks it as set when the change ends.
	/// </summary>
	public abstract class PropertiesBase<TOptions, TMask> : IndexBasedObject<TOptions>, IPropertiesContainer where TOptions : PropertiesOptions<TOptions, TMask>, new() where TMask : struct {
		/// <summary>
		/// Depth of nested BeginPropertiesUpdate calls; the history transaction stays open while
		/// this is above zero.
		/// </summary>
		int updateLevel;
		/// <summary>
		/// The mask of the part being changed, between BeginChanging and EndChanging, and null
		/// otherwise. A second BeginChanging before EndChanging overwrites it, so only the last
		/// part gets marked.
		/// </summary>
		TMask? changing;
		protected PropertiesBase(DocumentModel documentModel) : base(documentModel) {
		}
		public bool GetUse(TMask mask) {
			return Info.GetVal(mask);
		}
		protected abstract TMask GetMask(Properties property);
		void IPropertiesContainer.BeginChanging(Properties changedProperty) {
			changing = GetMask(changedProperty);
		}
		void IPropertiesContainer.EndChanging() {
			// Nothing happens when no change is open or the bit is already set; otherwise the
			// options from GetInfoForModification get the bit and go back through ReplaceInfo. The
			// field is cleared in every case, so a stray EndChanging marks nothing.
			if (changing.HasValue && !GetUse(changing.Value)) {
				TOptions options = GetInfoForModification();
				options.SetVal(changing.Value, true);
				ReplaceInfo(options);
			}
			changing = null;
		}
		void IPropertiesContainer.BeginPropertiesUpdate() {
			// Only the outermost call begins a transaction, so nested updates share it: two begins
			// then two ends move the level 0 to 1 (begin), 1 to 2, 2 to 1, then 1 to 0 (end).
			if (updateLevel++ == 0)
				DocumentModel.History.BeginTransaction();
		}
		void IPropertiesContainer.EndPropertiesUpdate() {
			if (--updateLevel == 0)
				DocumentModel.History.EndTransaction();
		}
		/// <summary>
		/// The interface methods are implemented explicitly, so the class reaches them through this
		/// view of itself.
		/// </summary>
		protected IPropertiesContainer Container { get { return this; } }
		/// <summary>
		/// Marks every part as not set, so the values come from elsewhere again.
		/// </summary>
		public void Reset() {
			// Only the mask is replaced; every part keeps its current values.
			ReplaceInfo(new TOptions());
		}
	}
	public class TablePropertiesOptions : PropertiesOptions<TablePropertiesOptions, TablePropertiesOptions.Mask> {
		[Flags]
		public enum Mask {
			UseNone = 0, UsePreferredWidth = 0x1, UseTableIndent = 0x2, UseCellMargins = 0x4, UseCellSpacing = 0x8, UseBorders = 0x10,
			UseTableLayout = 0x20, UseTableLook = 0x40, UseTableStyleColBandSize = 0x80, UseTableStyleRowBandSize = 0x100,
			UseIsTableOverlap = 0x200, UseFloatingPosition = 0x400
		}
	}
	public class TablePropertiesOptionsCache : PropertiesOptionsCache<TablePropertiesOptions, TablePropertiesOptions.Mask> {
	}
	/// <summary>
	/// A table's properties: widths, margins, spacing, borders, layout settings and floating position.
	/// </summary>
	public class TableProperties : PropertiesBase<TablePropertiesOptions, TablePropertiesOptions.Mask> {
		public TableProperties(DocumentModel documentModel) : base(documentModel) {
			PreferredWidth = new PreferredWidth(documentModel, this);
			TableIndent = new TableIndent(documentModel, this);
			CellMargins = new CellMargins(documentModel, this);
			CellSpacing = new CellSpacing(documentModel, this);
			Borders = new TableBorders(documentModel, this);
			GeneralSettings = new TableGeneralSettings(documentModel, this);
			FloatingPosition = new TableFloatingPosition(documentModel, this);
		}
		protected internal override UniqueItemsCache<TablePropertiesOptions> Cache { get { return DocumentModel.TablePropertiesOptionsCache; } }
		public WidthUnit PreferredWidth { get; private set; }
		public WidthUnit TableIndent { get; private set; }
		public CellMargins CellMargins { get; private set; }
		public CellSpacing CellSpacing { get; private set; }
		public TableBorders Borders { get; private set; }
		public TableGeneralSettings GeneralSettings { get; private set; }
		public TableFloatingPosition FloatingPosition { get; private set; }
		public TableLayoutType TableLayout { get { return GeneralSettings.TableLayout; } set { GeneralSettings.TableLayout = value; } }
		public TableLookType TableLook { get { return GeneralSettings.TableLook; } set { GeneralSettings.TableLook = value; } }
		public int TableStyleColBandSize { get { return GeneralSettings.TableStyleColBandSize; } set { GeneralSettings.TableStyleColBandSize = value; } }
		public int TableStyleRowBandSize { get { return GeneralSettings.TableStyleRowBandSize; } set { GeneralSettings.TableStyleRowBandSize = value; } }
		public bool IsTableOverlap { get { return GeneralSettings.IsTableOverlap; } set { GeneralSettings.IsTableOverlap = value; } }
		/// <summary>
		/// The default branch maps TableFloatingPosition and any value not listed, such as
		/// GeneralSettings or Height, to UseFloatingPosition.
		/// </summary>
		protected override TablePropertiesOptions.Mask GetMask(Properties property) {
			switch (property) {
				case Properties.PreferredWidth: return TablePropertiesOptions.Mask.UsePreferredWidth;
				case Properties.TableIndent: return TablePropertiesOptions.Mask.UseTableIndent;
				case Properties.CellMargins: return TablePropertiesOptions.Mask.UseCellMargins;
				case Properties.CellSpacing: return TablePropertiesOptions.Mask.UseCellSpacing;
				case Properties.Borders: return TablePropertiesOptions.Mask.UseBorders;
				case Properties.TableLayout: return TablePropertiesOptions.Mask.UseTableLayout;
				case Properties.TableLook: return TablePropertiesOptions.Mask.UseTableLook;
				case Properties.TableStyleColBandSize: return TablePropertiesOptions.Mask.UseTableStyleColBandSize;
				case Properties.TableStyleRowBandSize: return TablePropertiesOptions.Mask.UseTableStyleRowBandSize;
				case Properties.IsTableOverlap: return TablePropertiesOptions.Mask.UseIsTableOverlap;
				default: return TablePropertiesOptions.Mask.UseFloatingPosition;
			}
		}
		/// <summary>
		/// Each part's copy marks its own bit, so the source's mask is cloned in last: if the
		/// source sets only UseBorders (0x10), the part copies may set other bits along the way,
		/// and the final ReplaceInfo brings the mask back to 0x10. The finally block closes the
		/// update even when a copy throws.
		/// </summary>
		public void CopyFrom(TableProperties properties) {
			Container.BeginPropertiesUpdate();
			try {
				PreferredWidth.CopyFrom(properties.PreferredWidth);
				TableIndent.CopyFrom(properties.TableIndent);
				CellMargins.CopyFrom(properties.CellMargins);
				CellSpacing.CopyFrom(properties.CellSpacing);
				Borders.CopyFrom(properties.Borders);
				GeneralSettings.CopyFrom(properties.GeneralSettings);
				FloatingPosition.CopyFrom(properties.FloatingPosition);
				ReplaceInfo(properties.Info.Clone());
			}
			finally {
				Container.EndPropertiesUpdate();
			}
		}
		/// <summary>
		/// Takes the parent's parts that this does not set.
		/// </summary>
		public void Merge(TableProperties parent) {
			// A part copied from the parent becomes marked as set here, so a later Merge with
			// another parent leaves it alone. Only these five parts are merged; layout, look, band
			// sizes, overlap and floating position stay as they are.
			if (!GetUse(TablePropertiesOptions.Mask.UsePreferredWidth) && parent.GetUse(TablePropertiesOptions.Mask.UsePreferredWidth)) PreferredWidth.CopyFrom(parent.PreferredWidth);
			if (!GetUse(TablePropertiesOptions.Mask.UseTableIndent) && parent.GetUse(TablePropertiesOptions.Mask.UseTableIndent)) TableIndent.CopyFrom(parent.TableIndent);
			if (!GetUse(TablePropertiesOptions.Mask.UseCellMargins) && parent.GetUse(TablePropertiesOptions.Mask.UseCellMargins)) CellMargins.CopyFrom(parent.CellMargins);
			if (!GetUse(TablePropertiesOptions.Mask.UseCellSpacing) && parent.GetUse(TablePropertiesOptions.Mask.UseCellSpacing)) CellSpacing.CopyFrom(parent.CellSpacing);
			if (!GetUse(TablePropertiesOptions.Mask.UseBorders) && parent.GetUse(TablePropertiesOptions.Mask.UseBorders)) Borders.CopyFrom(parent.Borders);
		}
	}
}
