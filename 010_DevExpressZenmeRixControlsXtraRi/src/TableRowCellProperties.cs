/*
 * Builds row and cell properties on the same parts-and-mask scheme as the table properties. One
 * GeneralSettings part holds all the plain row or cell values in a single info; the accessors read
 * that info and write through Set, which brackets the change so the owner marks its
 * general-settings bits. Every such change reports Properties.GeneralSettings, which both GetMask
 * methods map to a combined mask, so the plain values are marked, copied and merged as one block.
 * CopyFrom and Merge follow the same steps as the table's.
 */
using System;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// The plain values of a row or cell's properties, kept as one cached info.
	/// </summary>
	public class GeneralSettings<TInfo> : PropertiesPart<TInfo> where TInfo : class, ICloneable<TInfo> {
		/// <summary>
		/// Chosen per instance, so this one class can read either the row or the cell info cache
		/// from the document model.
		/// </summary>
		readonly Func<DocumentModel, UniqueItemsCache<TInfo>> cache;
		public GeneralSettings(DocumentModel documentModel, IPropertiesContainer owner, Func<DocumentModel, UniqueItemsCache<TInfo>> cache) : base(documentModel, owner, Properties.GeneralSettings) {
			this.cache = cache;
		}
		/// <summary>
		/// Calls the function each time with the current DocumentModel rather than keeping a cache
		/// reference.
		/// </summary>
		protected internal override UniqueItemsCache<TInfo> Cache { get { return cache(DocumentModel); } }
		/// <summary>
		/// Hides the inherited Info behind a public getter, so owners read values here but change
		/// them only through Set.
		/// </summary>
		public new TInfo Info { get { return base.Info; } }
		/// <summary>
		/// Always brackets the change, so assigning the current value still marks the settings as
		/// set in the owner.
		/// </summary>
		public void Set<T>(Action<TInfo, T> setter, T value) {
			Change(setter, value);
		}
		public void CopyFrom(GeneralSettings<TInfo> settings) {
			CopyInfoFrom(settings);
		}
	}
	public class TableRowGeneralSettingsInfo : ICloneable<TableRowGeneralSettingsInfo> {
		public bool Header { get; set; }
		public bool HideCellMark { get; set; }
		public bool CantSplit { get; set; }
		public TableRowAlignment TableRowAlignment { get; set; }
		public ConditionalTableStyleFormattingTypes TableRowConditionalFormatting { get; set; }
		public int GridBefore { get; set; }
		public int GridAfter { get; set; }
		public TableRowGeneralSettingsInfo Clone() {
			// MemberwiseClone copies every field, so the clone compares equal to its source under
			// Equals.
			return (TableRowGeneralSettingsInfo)MemberwiseClone();
		}
		public override bool Equals(object obj) {
			TableRowGeneralSettingsInfo other = obj as TableRowGeneralSettingsInfo;
			return other != null && other.Header == Header && other.HideCellMark == HideCellMark && other.CantSplit == CantSplit &&
				other.TableRowAlignment == TableRowAlignment && other.TableRowConditionalFormatting == TableRowConditionalFormatting &&
				other.GridBefore == GridBefore && other.GridAfter == GridAfter;
		}
		public override int GetHashCode() {
			// Shift binds tighter than XOR: GridBefore 1 and GridAfter 2 give 1 ^ (2 << 8) = 513.
			// Only the two grid counts feed the hash, while Equals compares all seven values.
			return GridBefore ^ GridAfter << 8;
		}
	}
	public class TableRowGeneralSettingsInfoCache : UniqueItemsCache<TableRowGeneralSettingsInfo> {
		protected override TableRowGeneralSettingsInfo CreateDefaultItem() {
			return new TableRowGeneralSettingsInfo();
		}
	}
	public class TableCellGeneralSettingsInfo : ICloneable<TableCellGeneralSettingsInfo> {
		public TableCellGeneralSettingsInfo() {
			// The default info made by the cache's CreateDefaultItem therefore starts with a span
			// of one column rather than zero.
			ColumnSpan = 1;
		}
		public bool HideCellMark { get; set; }
		public bool NoWrap { get; set; }
		public bool FitText { get; set; }
		public TextDirection TextDirection { get; set; }
		public VerticalAlignment VerticalAlignment { get; set; }
		public int ColumnSpan { get; set; }
		public MergingState HorizontalMerging { get; set; }
		public MergingState VerticalMerging { get; set; }
		public ConditionalTableStyleFormattingTypes CellConditionalFormatting { get; set; }
		public TableCellGeneralSettingsInfo Clone() {
			return (TableCellGeneralSettingsInfo)MemberwiseClone();
		}
		public override bool Equals(object obj) {
			TableCellGeneralSettingsInfo other = obj as TableCellGeneralSettingsInfo;
			return other != null && other.HideCellMark == HideCellMark && other.NoWrap == NoWrap && other.FitText == FitText &&
				other.TextDirection == TextDirection && other.VerticalAlignment == VerticalAlignment && other.ColumnSpan == ColumnSpan &&
				other.HorizontalMerging == HorizontalMerging && other.VerticalMerging == VerticalMerging &&
				other.CellConditionalFormatting == CellConditionalFormatting;
		}
		public override int GetHashCode() {
			// For the default info, span 1 and the first VerticalAlignment member (0) give 1 ^ (0
			// << 8) = 1.
			return ColumnSpan ^ (int)VerticalAlignment << 8;
		}
	}
	public class TableCellGeneralSettingsInfoCache : UniqueItemsCache<TableCellGeneralSettingsInfo> {
		protected override TableCellGeneralSettingsInfo CreateDefaultItem() {
			return new TableCellGeneralSettingsInfo();
		}
	}
	public class TableRowPropertiesOptions : PropertiesOptions<TableRowPropertiesOptions, TableRowPropertiesOptions.Mask> {
		[Flags]
		public enum Mask {
			UseNone = 0, UseHeight = 0x1, UseWidthBefore = 0x2, UseWidthAfter = 0x4, UseCellSpacing = 0x8, UseHeader = 0x10,
			UseHideCellMark = 0x20, UseCantSplit = 0x40, UseTableRowAlignment = 0x80, UseTableRowConditionalFormatting = 0x100,
			UseGridBefore = 0x200, UseGridAfter = 0x400,
			/// <summary>
			/// Seven bits from 0x10 to 0x400, together 0x7F0; GetVal with this mask is true when
			/// any one of them is set.
			/// </summary>
			UseGeneralSettings = UseHeader | UseHideCellMark | UseCantSplit | UseTableRowAlignment | UseTableRowConditionalFormatting | UseGridBefore | UseGridAfter
		}
	}
	public class TableRowPropertiesOptionsCache : PropertiesOptionsCache<TableRowPropertiesOptions, TableRowPropertiesOptions.Mask> {
	}
	/// <summary>
	/// A table row's properties: height, widths before and after, spacing and its settings.
	/// </summary>
	public class TableRowProperties : PropertiesBase<TableRowPropertiesOptions, TableRowPropertiesOptions.Mask> {
		/// <summary>
		/// Private; CopyFrom and Merge read the other instance's field, which C# allows since both
		/// are TableRowProperties.
		/// </summary>
		readonly GeneralSettings<TableRowGeneralSettingsInfo> settings;
		public TableRowProperties(DocumentModel documentModel) : base(documentModel) {
			Height = new HeightUnit(documentModel, this);
			// Each RowWidthUnit reports its own Properties value, so WidthBefore and WidthAfter
			// set different bits.
			WidthBefore = new RowWidthUnit(documentModel, this, Properties.WidthBefore);
			WidthAfter = new RowWidthUnit(documentModel, this, Properties.WidthAfter);
			CellSpacing = new CellSpacing(documentModel, this);
			settings = new GeneralSettings<TableRowGeneralSettingsInfo>(documentModel, this, model => model.TableRowGeneralSettingsInfoCache);
		}
		protected internal override UniqueItemsCache<TableRowPropertiesOptions> Cache { get { return DocumentModel.TableRowPropertiesOptionsCache; } }
		public HeightUnit Height { get; private set; }
		public WidthUnit WidthBefore { get; private set; }
		public WidthUnit WidthAfter { get; private set; }
		public CellSpacing CellSpacing { get; private set; }
		/// <summary>
		/// Every setter goes through settings.Set, so it marks the whole general-settings block,
		/// not only its own Use bit.
		/// </summary>
		public bool Header { get { return settings.Info.Header; } set { settings.Set((i, v) => i.Header = v, value); } }
		public bool HideCellMark { get { return settings.Info.HideCellMark; } set { settings.Set((i, v) => i.HideCellMark = v, value); } }
		public bool CantSplit { get { return settings.Info.CantSplit; } set { settings.Set((i, v) => i.CantSplit = v, value); } }
		public TableRowAlignment TableRowAlignment { get { return settings.Info.TableRowAlignment; } set { settings.Set((i, v) => i.TableRowAlignment = v, value); } }
		public ConditionalTableStyleFormattingTypes TableRowConditionalFormatting { get { return settings.Info.TableRowConditionalFormatting; } set { settings.Set((i, v) => i.TableRowConditionalFormatting = v, value); } }
		public int GridBefore { get { return settings.Info.GridBefore; } set { settings.Set((i, v) => i.GridBefore = v, value); } }
		public int GridAfter { get { return settings.Info.GridAfter; } set { settings.Set((i, v) => i.GridAfter = v, value); } }
		protected override TableRowPropertiesOptions.Mask GetMask(Properties property) {
			switch (property) {
				case Properties.Height: return TableRowPropertiesOptions.Mask.UseHeight;
				case Properties.WidthBefore: return TableRowPropertiesOptions.Mask.UseWidthBefore;
				case Properties.WidthAfter: return TableRowPropertiesOptions.Mask.UseWidthAfter;
				case Properties.CellSpacing: return TableRowPropertiesOptions.Mask.UseCellSpacing;
				// The settings part reports Properties.GeneralSettings and lands here, as does any
				// value not listed.
				default: return TableRowPropertiesOptions.Mask.UseGeneralSettings;
			}
		}
		/// <summary>
		/// As in the table's CopyFrom, the source's mask is cloned in last, undoing the bits the
		/// part copies set along the way.
		/// </summary>
		public void CopyFrom(TableRowProperties properties) {
			Container.BeginPropertiesUpdate();
			try {
				Height.CopyFrom(properties.Height);
				WidthBefore.CopyFrom(properties.WidthBefore);
				WidthAfter.CopyFrom(properties.WidthAfter);
				CellSpacing.CopyFrom(properties.CellSpacing);
				settings.CopyFrom(properties.settings);
				ReplaceInfo(properties.Info.Clone());
			}
			finally {
				Container.EndPropertiesUpdate();
			}
		}
		public void Merge(TableRowProperties parent) {
			if (!GetUse(TableRowPropertiesOptions.Mask.UseHeight) && parent.GetUse(TableRowPropertiesOptions.Mask.UseHeight)) Height.CopyFrom(parent.Height);
			if (!GetUse(TableRowPropertiesOptions.Mask.UseWidthBefore) && parent.GetUse(TableRowPropertiesOptions.Mask.UseWidthBefore)) WidthBefore.CopyFrom(parent.WidthBefore);
			if (!GetUse(TableRowPropertiesOptions.Mask.UseWidthAfter) && parent.GetUse(TableRowPropertiesOptions.Mask.UseWidthAfter)) WidthAfter.CopyFrom(parent.WidthAfter);
			if (!GetUse(TableRowPropertiesOptions.Mask.UseCellSpacing) && parent.GetUse(TableRowPropertiesOptions.Mask.UseCellSpacing)) CellSpacing.CopyFrom(parent.CellSpacing);
			// The settings move as one block: if any one of the seven general bits is set here,
			// none of the parent's plain values come in.
			if (!GetUse(TableRowPropertiesOptions.Mask.UseGeneralSettings) && parent.GetUse(TableRowPropertiesOptions.Mask.UseGeneralSettings)) settings.CopyFrom(parent.settings);
		}
	}
	/// <summary>
	/// A row's width before its first cell or after its last.
	/// </summary>
	public class RowWidthUnit : WidthUnit {
		readonly Properties property;
		public RowWidthUnit(DocumentModel documentModel, IPropertiesContainer owner, Properties property) : base(documentModel, owner) {
			this.property = property;
		}
		/// <summary>
		/// Reports the value given to its constructor instead of the PreferredWidth that WidthUnit
		/// passes to the base.
		/// </summary>
		protected internal override void BeginChanging() {
			Owner.BeginChanging(property);
		}
	}
	public class TableCellPropertiesOptions : PropertiesOptions<TableCellPropertiesOptions, TableCellPropertiesOptions.Mask> {
		[Flags]
		public enum Mask {
			UseNone = 0, UsePreferredWidth = 0x1, UseCellMargins = 0x2, UseBorders = 0x4, UseHideCellMark = 0x8, UseNoWrap = 0x10,
			UseFitText = 0x20, UseTextDirection = 0x40, UseVerticalAlignment = 0x80, UseColumnSpan = 0x100,
			UseHorizontalMerging = 0x200, UseVerticalMerging = 0x400, UseCellConditionalFormatting = 0x800,
			/// <summary>
			/// Nine bits from 0x8 to 0x800, together 0xFF8; as for rows, any one set bit counts as
			/// the whole block being used.
			/// </summary>
			UseGeneralSettings = UseHideCellMark | UseNoWrap | UseFitText | UseTextDirection | UseVerticalAlignment | UseColumnSpan |
				UseHorizontalMerging | UseVerticalMerging | UseCellConditionalFormatting
		}
	}
	public class TableCellPropertiesOptionsCache : PropertiesOptionsCache<TableCellPropertiesOptions, TableCellPropertiesOptions.Mask> {
	}
	/// <summary>
	/// A table cell's properties: width, margins, borders and its settings.
	/// </summary>
	public class TableCellProperties : PropertiesBase<TableCellPropertiesOptions, TableCellPropertiesOptions.Mask> {
		readonly GeneralSettings<TableCellGeneralSettingsInfo> settings;
		public TableCellProperties(DocumentModel documentModel) : base(documentModel) {
			PreferredWidth = new PreferredWidth(documentModel, this);
			CellMargins = new CellMargins(documentModel, this);
			Borders = new TableCellBorders(documentModel, this);
			settings = new GeneralSettings<TableCellGeneralSettingsInfo>(documentModel, this, model => model.TableCellGeneralSettingsInfoCache);
		}
		protected internal override UniqueItemsCache<TableCellPropertiesOptions> Cache { get { return DocumentModel.TableCellPropertiesOptionsCache; } }
		public PreferredWidth PreferredWidth { get; private set; }
		public CellMargins CellMargins { get; private set; }
		public TableCellBorders Borders { get; private set; }
		public bool HideCellMark { get { return settings.Info.HideCellMark; } set { settings.Set((i, v) => i.HideCellMark = v, value); } }
		public bool NoWrap { get { return settings.Info.NoWrap; } set { settings.Set((i, v) => i.NoWrap = v, value); } }
		public bool FitText { get { return settings.Info.FitText; } set { settings.Set((i, v) => i.FitText = v, value); } }
		public TextDirection TextDirection { get { return settings.Info.TextDirection; } set { settings.Set((i, v) => i.TextDirection = v, value); } }
		public VerticalAlignment VerticalAlignment { get { return settings.Info.VerticalAlignment; } set { settings.Set((i, v) => i.VerticalAlignment = v, value); } }
		public int ColumnSpan { get { return settings.Info.ColumnSpan; } set { settings.Set((i, v) => i.ColumnSpan = v, value); } }
		public MergingState HorizontalMerging { get { return settings.Info.HorizontalMerging; } set { settings.Set((i, v) => i.HorizontalMerging = v, value); } }
		public MergingState VerticalMerging { get { return settings.Info.VerticalMerging; } set { settings.Set((i, v) => i.VerticalMerging = v, value); } }
		public ConditionalTableStyleFormattingTypes CellConditionalFormatting { get { return settings.Info.CellConditionalFormatting; } set { settings.Set((i, v) => i.CellConditionalFormatting = v, value); } }
		/// <summary>
		/// Only three parts have bits of their own; the settings part and any other value map to
		/// the combined block.
		/// </summary>
		protected override TableCellPropertiesOptions.Mask GetMask(Properties property) {
			switch (property) {
				case Properties.PreferredWidth: return TableCellPropertiesOptions.Mask.UsePreferredWidth;
				case Properties.CellMargins: return TableCellPropertiesOptions.Mask.UseCellMargins;
				case Properties.Borders: return TableCellPropertiesOptions.Mask.UseBorders;
				default: return TableCellPropertiesOptions.Mask.UseGeneralSettings;
			}
		}
		/// <summary>
		/// The source's mask comes last, and the whole copy runs in one history transaction closed
		/// in finally.
		/// </summary>
		public void CopyFrom(TableCellProperties properties) {
			Container.BeginPropertiesUpdate();
			try {
				PreferredWidth.CopyFrom(properties.PreferredWidth);
				CellMargins.CopyFrom(properties.CellMargins);
				Borders.CopyFrom(properties.Borders);
				settings.CopyFrom(properties.settings);
				ReplaceInfo(properties.Info.Clone());
			}
			finally {
				Container.EndPropertiesUpdate();
			}
		}
		/// <summary>
		/// Merges four parts; a copied part is then marked as set here, so a later Merge with
		/// another parent does not replace it.
		/// </summary>
		public void Merge(TableCellProperties parent) {
			if (!GetUse(TableCellPropertiesOptions.Mask.UsePreferredWidth) && parent.GetUse(TableCellPropertiesOptions.Mask.UsePreferredWidth)) PreferredWidth.CopyFrom(parent.PreferredWidth);
			if (!GetUse(TableCellPropertiesOptions.Mask.UseCellMargins) && parent.GetUse(TableCellPropertiesOptions.Mask.UseCellMargins)) CellMargins.CopyFrom(parent.CellMargins);
			if (!GetUse(TableCellPropertiesOptions.Mask.UseBorders) && parent.GetUse(TableCellPropertiesOptions.Mask.UseBorders)) Borders.CopyFrom(parent.Borders);
			if (!GetUse(TableCellPropertiesOptions.Mask.UseGeneralSettings) && parent.GetUse(TableCellPropertiesOptions.Mask.UseGeneralSettings)) settings.CopyFrom(parent.settings);
		}
	}
}
