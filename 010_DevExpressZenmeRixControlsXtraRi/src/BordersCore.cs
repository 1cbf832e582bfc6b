/*
 * Each border side is stored as two indices into the document model's caches: one for its values
 * and one for the flags that say which values are set. An accessor reads a value from its own side
 * when that value's flag is set or it has no parent, and otherwise asks the parent. Writes never
 * edit the returned cache items; they clone the pair, change the clones and take new indices.
 */
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// One border side's line: style, width and colour.
	/// </summary>
	public class BorderSideFormattingInfo : ICloneable<BorderSideFormattingInfo> {
		public BorderLineStyle LineStyle { get; set; }
		public int LineWidth { get; set; }
		public Color Color { get; set; }
		public BorderSideFormattingInfo Clone() {
			// Copies all three values; Color is a struct, so nothing is shared with the original.
			return new BorderSideFormattingInfo { LineStyle = LineStyle, LineWidth = LineWidth, Color = Color };
		}
		public override bool Equals(object obj) {
			BorderSideFormattingInfo other = obj as BorderSideFormattingInfo;
			return other != null && other.LineStyle == LineStyle && other.LineWidth == LineWidth && other.Color == Color;
		}
		public override int GetHashCode() {
			// Shift binds tighter than XOR, so this is style ^ (width << 4) ^ argb; for style
			// value 1, width 3 and opaque black, 1 ^ 48 ^ 0xFF000000 gives 0xFF000031.
			return (int)LineStyle ^ LineWidth << 4 ^ Color.ToArgb();
		}
	}
	public class BorderSideFormattingInfoCache : UniqueItemsCache<BorderSideFormattingInfo> {
		/// <summary>
		/// The default item holds the type defaults: enum value 0, width 0 and an empty Color.
		/// </summary>
		protected override BorderSideFormattingInfo CreateDefaultItem() {
			return new BorderSideFormattingInfo();
		}
	}
	/// <summary>
	/// Which of a border side's values are set.
	/// </summary>
	public class BorderSideFormattingOptions : ICloneable<BorderSideFormattingOptions> {
		public bool UseLineStyle { get; set; }
		public bool UseLineWidth { get; set; }
		public bool UseColor { get; set; }
		public BorderSideFormattingOptions Clone() {
			// A shallow copy is a full one here, since the only state is three bools.
			return (BorderSideFormattingOptions)MemberwiseClone();
		}
		public override bool Equals(object obj) {
			BorderSideFormattingOptions other = obj as BorderSideFormattingOptions;
			return other != null && other.UseLineStyle == UseLineStyle && other.UseLineWidth == UseLineWidth && other.UseColor == UseColor;
		}
		public override int GetHashCode() {
			// One bit per flag, so each of the eight combinations gets its own code; UseLineStyle
			// with UseColor gives 1 | 4 = 5.
			return (UseLineStyle ? 1 : 0) | (UseLineWidth ? 2 : 0) | (UseColor ? 4 : 0);
		}
	}
	public class BorderSideFormattingOptionsCache : UniqueItemsCache<BorderSideFormattingOptions> {
		protected override BorderSideFormattingOptions CreateDefaultItem() {
			return new BorderSideFormattingOptions();
		}
	}
	/// <summary>
	/// A border side's formatting as two cache indices: its values and the options telling which
	/// are set.
	/// </summary>
	public class BorderSideFormatting {
		readonly DocumentModel documentModel;
		public BorderSideFormatting(DocumentModel documentModel) {
			this.documentModel = documentModel;
		}
		/// <summary>
		/// Both indices start at 0, and Info and Options look their items up again on every read.
		/// </summary>
		public int FormattingInfoIndex { get; set; }
		public int FormattingOptionsIndex { get; set; }
		public BorderSideFormattingInfo Info { get { return documentModel.BorderSideFormattingInfoCache[FormattingInfoIndex]; } }
		public BorderSideFormattingOptions Options { get { return documentModel.BorderSideFormattingOptionsCache[FormattingOptionsIndex]; } }
		internal void Replace(BorderSideFormattingInfo info, BorderSideFormattingOptions options) {
			FormattingInfoIndex = documentModel.BorderSideFormattingInfoCache.GetItemIndex(info);
			FormattingOptionsIndex = documentModel.BorderSideFormattingOptionsCache.GetItemIndex(options);
		}
	}
	/// <summary>
	/// Reads and writes one border side. A value the side does not set comes from the parent
	/// accessor, if there is one.
	/// </summary>
	public abstract class BorderSideCoreFormattingAccessor {
		protected abstract BorderSideFormatting BorderSideFormatting { get; }
		protected abstract BorderSideCoreFormattingAccessor ParentAccessor { get; }
		public BorderLineStyle LineStyle {
			// With UseLineStyle false the parent's LineStyle is read, which may defer further up
			// the chain; a side with no parent returns its own stored value even when unflagged.
			get { return BorderSideFormatting.Options.UseLineStyle || ParentAccessor == null ? BorderSideFormatting.Info.LineStyle : ParentAccessor.LineStyle; }
			// Setting the flag too makes later reads use this value instead of the parent's.
			set { Change(info => info.LineStyle = value, options => options.UseLineStyle = true); }
		}
		public int LineWidth {
			get { return BorderSideFormatting.Options.UseLineWidth || ParentAccessor == null ? BorderSideFormatting.Info.LineWidth : ParentAccessor.LineWidth; }
			set { Change(info => info.LineWidth = value, options => options.UseLineWidth = true); }
		}
		public Color Color {
			get { return BorderSideFormatting.Options.UseColor || ParentAccessor == null ? BorderSideFormatting.Info.Color : ParentAccessor.Color; }
			set { Change(info => info.Color = value, options => options.UseColor = true); }
		}
		public BorderSideFormattingInfo FormattingInfo {
			// Effective values after parent resolution, in a new object not taken from any cache.
			get { return new BorderSideFormattingInfo { LineStyle = LineStyle, LineWidth = LineWidth, Color = Color }; }
		}
		/// <summary>
		/// Both info and options are cloned and both indices reassigned on every call, even when
		/// one value changes; the clones leave the items the caches returned unchanged.
		/// </summary>
		void Change(System.Action<BorderSideFormattingInfo> setInfo, System.Action<BorderSideFormattingOptions> setOptions) {
			BorderSideFormattingInfo info = BorderSideFormatting.Info.Clone();
			BorderSideFormattingOptions options = BorderSideFormatting.Options.Clone();
			setInfo(info);
			setOptions(options);
			BorderSideFormatting.Replace(info, options);
		}
	}
	/// <summary>
	/// The formattings of the eight border sides, by side.
	/// </summary>
	public class BorderSideFormattingCollection {
		/// <summary>
		/// Indexed by (int)side, so a BorderSide whose value lies outside 0 to 7 throws
		/// IndexOutOfRangeException.
		/// </summary>
		readonly BorderSideFormatting[] items = new BorderSideFormatting[8];
		public BorderSideFormattingCollection(DocumentModel documentModel) {
			for (int i = 0; i < items.Length; i++)
				items[i] = new BorderSideFormatting(documentModel);
		}
		public BorderSideFormatting this[BorderSide side] { get { return items[(int)side]; } }
	}
	/// <summary>
	/// The borders of a table element: a formatting and an accessor per side.
	/// </summary>
	public abstract class BordersCore {
		BorderSideFormattingCollection formatting;
		BorderSideCoreFormattingAccessor[] accessors;
		/// <summary>
		/// Must run before Formatting or the indexer is used, since both fields stay null until
		/// then; formatting is built first so CreateAccessors can already read Formatting.
		/// </summary>
		protected void Init(DocumentModel documentModel) {
			formatting = new BorderSideFormattingCollection(documentModel);
			accessors = CreateAccessors();
		}
		public BorderSideFormattingCollection Formatting { get { return formatting; } }
		public BorderSideCoreFormattingAccessor this[BorderSide side] { get { return accessors[(int)side]; } }
		protected abstract BorderSideCoreFormattingAccessor[] CreateAccessors();
	}
}
