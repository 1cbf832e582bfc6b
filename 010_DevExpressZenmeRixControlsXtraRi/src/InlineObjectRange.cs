/*
 * Models inline objects and numbered-list definitions for a rich-text document model. An inline
 * object range has a fixed size in document units, never joins with a neighbouring range and adds
 * no plain text. A picture range takes that size from its image and keeps its scale factors as an
 * index into a cache of shared infos: a change clones the info and stores a new index. List levels
 * work the same way. A ListLevel keeps its values in a cached ListLevelInfo, while a
 * StyleListLevel reads each value from its owner's style and ignores writes. A NumberingList
 * starts with nine style-backed levels and one zero counter per level.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Text;
using System.Drawing;
using System.Web.UI;
using System.Web.UI.WebControls;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.RtfExport.Native;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Styles;
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region InlineObjectRange
	/// <summary>
	/// A range whose layout size is the stored OriginalSize rather than a size measured from text;
	/// subclasses can change how measuring works and which export overload runs.
	/// </summary>
	public class InlineObjectRange : TextRangeBase {
		/// <summary>
		/// Stays 0 until assigned, so InlinePictureRange.Info reads Cache[0] before any index is
		/// set.
		/// </summary>
		int infoIndex;
		Size originalSize;
		public InlineObjectRange(Paragraph paragraph, Size originalSize)
			: base(paragraph) {
			// Goes through SetOriginalSize, so a zero or negative dimension is already rejected
			// during construction.
			SetOriginalSize(originalSize);
		}
		#region Properties
		internal int InfoIndex { 
			get { return infoIndex; }
			set {
				// Only negative values are checked here; an index past the end of the cache is not
				// caught by this setter.
				if (value < 0)
					Exceptions.ThrowArgumentException("InfoIndex", value);
				infoIndex = value; 
			}
		}
		public Size OriginalSize { get { return originalSize; } }
		#endregion
		protected internal void SetOriginalSize(Size size) {
			// Both dimensions must be at least 1, so (0, 50) is rejected; InlinePictureRange
			// clamps with Math.Max(1, ...) to stay within this rule.
			if (size.Width <= 0 || size.Height <= 0)
				Exceptions.ThrowArgumentException("OriginalSize", size);
			this.originalSize = size;
		}
		#region TextRangeBase overrides
		/// <summary>
		/// Inline objects never merge with the next range: any non-null range gets false, and null
		/// goes to the exception helper instead.
		/// </summary>
		public override bool CanJoinWith(TextRangeBase nextRange) {
			if (nextRange == null)
				Exceptions.ThrowArgumentException("nextRange", nextRange);
			return false;
		}
		protected internal override void Measure(BoxInfo boxInfo, IObjectMeasurer measurer) {
			boxInfo.Size = OriginalSize;
		}
		public override string GetPlainText(StringBuilder growBuffer) {
			// Contributes no characters, and the ranged overload below delegates here, so every
			// from/to pair also yields an empty string.
			return String.Empty;
		}
		protected internal override string GetPlainText(StringBuilder growBuffer, int from, int to) {
			return GetPlainText(growBuffer);
		}
		public override void Export(WebControl parent, IHtmlContentExporter exporter) {
			// Passing this lets the exporter choose its overload by static type;
			// InlinePictureRange repeats the same body so that its own overload is chosen.
			exporter.Export(parent, this);
		}
		public override void Export(RtfBuilder rtfBuilder, IRtfContentExporter exporter) {
			exporter.Export(rtfBuilder, this);
		}
		#endregion
	}
	#endregion
	#region InlinePictureInfo
	/// <summary>
	/// Holds per-picture scale factors, both 100 by default, compared by value so ranges with equal
	/// settings can share one cached entry.
	/// </summary>
	public class InlinePictureInfo : InlineObjectInfo, ICloneable<InlinePictureInfo> {
		int scaleX = 100;
		int scaleY = 100;
		#region Properties
		public int ScaleX {
			get { return scaleX; }
			set {
				if (value <= 0)
					Exceptions.ThrowArgumentException("ScaleX", value);
				this.scaleX = value;
			}
		}
		public int ScaleY {
			get { return scaleY; }
			set {
				if (value <= 0)
					Exceptions.ThrowArgumentException("ScaleY", value);
				this.scaleY = value;
			}
		}
		#endregion
		public override bool Equals(object obj) {
			InlinePictureInfo info = (InlinePictureInfo)obj;
			if (!base.Equals(obj))
				return false;
			// Both scales must match on top of whatever base.Equals compares.
			return ScaleX == info.ScaleX && ScaleY == info.ScaleY;
		}
		public override int GetHashCode() {
			// Packs ScaleX into the low bits and ScaleY shifted by 16: the defaults 100 and 100
			// give 100 + 6553600 = 6553700.
			return scaleX + ((scaleY) << 16);
		}
		#region ICloneable<InlinePictureInfo> Members
		public InlinePictureInfo Clone() {
			InlinePictureInfo result = new InlinePictureInfo();
			result.CopyFrom(this);
			return result;
		}
		#endregion
		public void CopyFrom(InlinePictureInfo info) {
			// Assigns through the validating setters, so a non-positive scale in the source throws
			// here as well.
			ScaleX = info.ScaleX;
			ScaleY = info.ScaleY;
		}
	}
	#endregion
	#region InlinePictureInfoCache
	public class InlinePictureInfoCache : UniqueItemsCache<InlinePictureInfo> {
		#region Overrides of UniqueItemsCache<InlinePictureInfo>
		/// <summary>
		/// The default cached item has both scales at 100.
		/// </summary>
		protected override InlinePictureInfo CreateDefaultItem() {
			InlinePictureInfo result = new InlinePictureInfo();
			return result;
		}
		#endregion
	}
	#endregion
	#region InlinePictureRange
	public class InlinePictureRange : InlineObjectRange {
		System.Drawing.Image image;
		public InlinePictureRange(Paragraph paragraph, System.Drawing.Image image)
			: base(paragraph, new Size(1, 1)) {
			// This check runs only after the base constructor has finished.
			if (image == null)
				Exceptions.ThrowArgumentException("image", image);
			this.image = image;
			// EMF images are metafiles and are sized with MetafileHelper; other formats convert
			// pixel size to document units using each axis's resolution. Math.Max keeps a very
			// small image that converts to 0 at 1, so SetOriginalSize accepts it.
			if (image.RawFormat.Equals(System.Drawing.Imaging.ImageFormat.Emf)) {
				Size pixels = MetafileHelper.CalcSizeInDocuments((System.Drawing.Imaging.Metafile)image);
				SetOriginalSize(new Size(Math.Max(1, pixels.Width), Math.Max(1, pixels.Height)));
			}
			else {
				int docX = Units.PixelsToDocuments(image.Width, image.HorizontalResolution);
				int docY = Units.PixelsToDocuments(image.Height, image.VerticalResolution);
				SetOriginalSize(new Size(Math.Max(1, docX), Math.Max(1, docY)));
			}
		}
		#region Properties
		public System.Drawing.Image Image { get { return image; } }
		InlinePictureInfoCache Cache { get { return DocumentModel.InlinePictureInfoCache; } }
		/// <summary>
		/// Resolved from the cache on every access, so ranges that hold the same index read the
		/// same info object.
		/// </summary>
		protected InlinePictureInfo Info { get { return Cache[InfoIndex]; } }
		public int ScaleX {
			get { return Info.ScaleX; }
			set {
				// An unchanged value returns early. Otherwise the current info is cloned, one
				// scale is changed and the range stores the index Cache.GetItemIndex returns for
				// that copy, so the cached info itself is not changed here. A value of 0 or less
				// throws in the copy's setter before InfoIndex changes.
				if (Info.ScaleX == value)
					return;
				InlinePictureInfo newInfo = Info.Clone();
				newInfo.ScaleX = value;
				InfoIndex = Cache.GetItemIndex(newInfo);
			}
		}
		public int ScaleY {
			get { return Info.ScaleY; }
			set {
				if (Info.ScaleY == value)
					return;
				InlinePictureInfo newInfo = Info.Clone();
				newInfo.ScaleY = value;
				InfoIndex = Cache.GetItemIndex(newInfo);
			}
		}
		#endregion
		#region Overrides of InlineObjectRange
		protected internal override void Measure(BoxInfo boxInfo, IObjectMeasurer measurer) {
			// Unlike the base class, the size comes from the measurer rather than from
			// OriginalSize directly.
			boxInfo.Size = measurer.MeasureInlinePicture(this);
		}
		public override void Export(WebControl parent, IHtmlContentExporter exporter) {
			exporter.Export(parent, this);
		}
		public override void Export(RtfBuilder rtfBuilder, IRtfContentExporter exporter) {
			exporter.Export(rtfBuilder, this);
		}
		#endregion
	}
	#endregion
	#region ListLevelInfo
	/// <summary>
	/// Plain value holder for one list level's numbering settings, used as the cached, shareable
	/// state behind ListLevel.
	/// </summary>
	public class ListLevelInfo : ICloneable<ListLevelInfo>, IListLevel, IReadOnlyListLevel {
		int start;
		NumberingFormat format;
		ListNumberAlignment alignment;
		bool convertPreviousLevelNumberingToDecimal;
		char separator;
		bool suppressRestart;
		bool suppressBulletResize;
		#region Properties
		public int Start { get { return start; } set { start = value; } }
		public NumberingFormat Format { get { return format; } set { format = value; } }
		public ListNumberAlignment Alignment { get { return alignment; } set { alignment = value; } }
		public bool ConvertPreviousLevelNumberingToDecimal { get { return convertPreviousLevelNumberingToDecimal; } set { convertPreviousLevelNumberingToDecimal = value; } }
		public char Separator { get { return separator; } set { separator = value; } }
		public bool SuppressRestart { get { return suppressRestart; } set { suppressRestart = value; } }
		public bool SuppressBulletResize { get { return suppressBulletResize; } set { suppressBulletResize = value; } }
		string displayFormatString = string.Empty;
		public string DisplayFormatString { get { return displayFormatString; } set { displayFormatString = value; } }
		#endregion
		#region ICloneable<ListLevelInfo> Members
		public ListLevelInfo Clone() {
			ListLevelInfo result = new ListLevelInfo();
			result.CopyFrom(this);
			return result;
		}
		#endregion
		protected internal virtual void InitializeAsDefault() {
			Start = 1;
			Separator = '\t';
			// Format and Alignment keep their enum defaults; only these three values differ from a
			// freshly constructed info.
			DisplayFormatString = "{0}.";
		}
		public override bool Equals(object obj) {
			ListLevelInfo info = (ListLevelInfo)obj;
			// Equality covers all eight settings, the same set that CopyFrom copies.
			return Start == info.Start &&
				   Format == info.Format &&
				   Alignment == info.Alignment &&
				   ConvertPreviousLevelNumberingToDecimal == info.ConvertPreviousLevelNumberingToDecimal &&
				   Separator == info.Separator &&
				   SuppressRestart == info.SuppressRestart &&
				   SuppressBulletResize == info.SuppressBulletResize &&
				   DisplayFormatString == info.DisplayFormatString;
		}
		public override int GetHashCode() {
			return base.GetHashCode();
		}
		public void CopyFrom(ListLevelInfo info) {
			this.Start = info.Start;
			this.Format = info.Format;
			this.Alignment = info.Alignment;
			this.ConvertPreviousLevelNumberingToDecimal = info.ConvertPreviousLevelNumberingToDecimal;
			this.Separator = info.Separator;
			this.SuppressRestart = info.SuppressRestart;
			this.SuppressBulletResize = info.SuppressBulletResize;
			this.DisplayFormatString = info.DisplayFormatString;
		}
	}
	#endregion
	#region ListLevelInfoCache
	public class ListLevelInfoCache : UniqueItemsCache<ListLevelInfo> {
		#region Overrides of UniqueItemsCache<ListLevelInfo>
		protected override ListLevelInfo CreateDefaultItem() {
			ListLevelInfo result = new ListLevelInfo();
			// The cache's default item is therefore an info with Start 1, a tab separator and
			// "{0}." as its display format.
			result.InitializeAsDefault();
			return result;
		}
		#endregion
	}
	#endregion
	#region ListLevel
	/// <summary>
	/// Every setter returns early when the value is unchanged and otherwise hands a Set...Core
	/// delegate to the base class's SetPropertyValue. The Core methods are virtual, so subclasses
	/// can change how an info is modified.
	/// </summary>
	public class ListLevel : IndexBasedObject<ListLevelInfo>, ICloneable<ListLevel>, IListLevel, IReadOnlyListLevel {
		public ListLevel(DocumentModel documentModel)
			: base(documentModel) {
		}
		protected internal override UniqueItemsCache<ListLevelInfo> Cache { get { return DocumentModel.ListLevelInfoCache; } }
		#region Properties
		public int Start {
			get { return Info.Start; }
			set {
				// Start must be non-negative; zero is allowed.
				if (value < 0)
					Exceptions.ThrowArgumentException("Left", value);
				if (Start == value)
					return;
				SetPropertyValue<int>(SetStartCore, value);
			}
		}
		protected internal virtual void SetStartCore(ListLevelInfo listLevel, int value) {
			listLevel.Start = value;
		}
		public NumberingFormat Format {
			get { return Info.Format; }
			set {
				if (Format == value)
					return;
				SetPropertyValue<NumberingFormat>(SetFormatCore, value);
			}
		}
		protected internal virtual void SetFormatCore(ListLevelInfo listLevel, NumberingFormat value) {
			listLevel.Format = value;
		}
		public ListNumberAlignment Alignment {
			get { return Info.Alignment; }
			set {
				if (Alignment == value)
					return;
				SetPropertyValue<ListNumberAlignment>(SetAlignmentCore, value);
			}
		}
		protected internal virtual void SetAlignmentCore(ListLevelInfo listLevel, ListNumberAlignment value) {
			listLevel.Alignment = value;
		}
		public bool ConvertPreviousLevelNumberingToDecimal {
			get { return Info.ConvertPreviousLevelNumberingToDecimal; }
			set {
				if (ConvertPreviousLevelNumberingToDecimal == value)
					return;
				SetPropertyValue<bool>(SetConvertPreviousLevelNumberingToDecimalCore, value);
			}
		}
		protected internal virtual void SetConvertPreviousLevelNumberingToDecimalCore(ListLevelInfo listLevel, bool value) {
			listLevel.ConvertPreviousLevelNumberingToDecimal = value;
		}
		public char Separator {
			get { return Info.Separator; }
			set {
				if (Separator == value)
					return;
				SetPropertyValue<char>(SetSeparatorCore, value);
			}
		}
		protected internal virtual void SetSeparatorCore(ListLevelInfo listLevel, char value) {
			listLevel.Separator = value;
		}
		public bool SuppressRestart {
			get { return Info.SuppressRestart; }
			set {
				if (SuppressRestart == value)
					return;
				SetPropertyValue<bool>(SetSuppressRestartCore, value);
			}
		}
		protected internal virtual void SetSuppressRestartCore(ListLevelInfo listLevel, bool value) {
			listLevel.SuppressRestart = value;
		}
		public bool SuppressBulletResize {
			get { return Info.SuppressBulletResize; }
			set {
				if (SuppressBulletResize == value)
					return;
				SetPropertyValue<bool>(SetSuppressBulletResizeCore, value);
			}
		}
		protected internal virtual void SetSuppressBulletResizeCore(ListLevelInfo listLevel, bool value) {
			listLevel.SuppressBulletResize = value;
		}
		public string DisplayFormatString {
			get { return Info.DisplayFormatString; }
			set {
				if (DisplayFormatString == value)
					return;
				SetPropertyValue<string>(SetDisplayFormatStringCore, value);
			}
		}
		protected internal virtual void SetDisplayFormatStringCore(ListLevelInfo listLevel, string value) {
			listLevel.DisplayFormatString = value;
		}
		#endregion
		public virtual void CopyFrom(IReadOnlyListLevel level) {
			// Copies through the public setters, so each value goes through the equality check and
			// SetPropertyValue. A StyleListLevel source is accepted, which turns style-resolved
			// values into concrete ones on this level.
			this.Format = level.Format;
			this.Start = level.Start;
			this.ConvertPreviousLevelNumberingToDecimal = level.ConvertPreviousLevelNumberingToDecimal;
			this.Separator = level.Separator;
			this.SuppressBulletResize = level.SuppressBulletResize;
			this.SuppressRestart = level.SuppressRestart;
			this.Alignment = level.Alignment;
			this.DisplayFormatString = level.DisplayFormatString;
		}
		#region ICloneable<ListLevel> Members
		public ListLevel Clone() {
			// The copy belongs to the same DocumentModel and uses the same info cache.
			ListLevel result = new ListLevel(DocumentModel);
			result.CopyFrom(this);
			return result;
		}
		#endregion
	}
	#endregion
	#region StyleListLevel
	/// <summary>
	/// Read-only view of the style's level at the same index: every getter resolves again through
	/// Owner.Style, so a change to the owner's StyleIndex shows up at once, and every setter
	/// discards its value.
	/// </summary>
	public class StyleListLevel : IListLevel, IReadOnlyListLevel {
		NumberingList owner;
		int level;
		public StyleListLevel(NumberingList owner, int level) {
			Guard.ArgumentNotNull(owner, "owner");
			// Checked here because Level later indexes the style's level list, and a negative
			// index would fail only on first read.
			Guard.ArgumentNonNegative(level, "level");
			this.owner = owner;
			SetLevelCore(level);
		}
		#region Properties
		public NumberingList Owner { get { return owner; } }
		public int Level { get { return level; } }
		/// <summary>
		/// The style's levels are a List, so a Level past its count throws
		/// ArgumentOutOfRangeException at read time rather than at construction.
		/// </summary>
		protected internal IReadOnlyListLevel StyleLevel { get { return Owner.Style.Levels[Level]; } }
		#endregion
		#region IListLevel Members
		public int Start { get { return StyleLevel.Start; } set { } }
		public NumberingFormat Format { get { return StyleLevel.Format; } set { } }
		public ListNumberAlignment Alignment { get { return StyleLevel.Alignment; } set { } }
		public bool ConvertPreviousLevelNumberingToDecimal { get { return StyleLevel.ConvertPreviousLevelNumberingToDecimal; } set { } }
		public char Separator { get { return StyleLevel.Separator; } set { } }
		public bool SuppressRestart { get { return StyleLevel.SuppressRestart; } set { } }
		public bool SuppressBulletResize { get { return StyleLevel.SuppressBulletResize; } set { } }
		public string DisplayFormatString { get { return StyleLevel.DisplayFormatString; } set { } }
		#endregion
		protected internal void SetLevelCore(int value) {
			level = value;
		}
	}
	#endregion
	#region ListLevelCollection
	public class ListLevelCollection : List<IListLevel> {
	}
	#endregion
	#region NumberingList
	/// <summary>
	/// A numbered list whose nine level slots each hold either a style-backed StyleListLevel or a
	/// concrete ListLevel, with one counter per slot.
	/// </summary>
	public class NumberingList : ICloneable<NumberingList> {
		#region Fields
		int id;
		int styleIndex;
		ListLevelCollection levels;
		List<int> counters;
		DocumentModel documentModel;
		#endregion
		public NumberingList(DocumentModel documentModel) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			this.documentModel = documentModel;
			this.levels = new ListLevelCollection();
			this.counters = new List<int>();
			// Levels must be filled first, because the counter count follows Levels.Count: nine
			// levels give nine zero counters.
			InitLevels();
			InitLevelsCounters();
		}
		#region Properties
		public ListLevelCollection Levels { get { return levels; } }
		public List<int> Counters { get { return counters; } }
		public DocumentModel DocumentModel { get { return documentModel; } }
		public int StyleIndex { get { return styleIndex; } set { styleIndex = value; } }
		/// <summary>
		/// Looked up on each access; StyleIndex is not checked when set, so a bad index fails only
		/// here.
		/// </summary>
		protected internal NumberingListStyle Style { get { return DocumentModel.NumberingListStyles[StyleIndex]; } }
		public int Id { get { return id; } }
		#endregion
		protected internal virtual void SetId(int id) {
			this.id = id;
		}
		public IReadOnlyListLevel GetLevel(int levelIndex) {
			return Levels[levelIndex];
		}
		public void ResetLevel(int levelIndex) {
			// Puts style lookup back into a slot that OverrideLevel replaced.
			Levels[levelIndex] = new StyleListLevel(this, levelIndex);
		}
		public void OverrideLevel(int levelIndex, ListLevel value) {
			// Stores the given instance without copying it, so later changes to that ListLevel
			// show through this list.
			Levels[levelIndex] = value;
		}
		protected internal virtual void InitLevels() {
			for (int i = 0; i < 9; i++) {
				StyleListLevel level = new StyleListLevel(this, i);
				Levels.Add(level);
			}
		}
		protected internal virtual void InitLevelsCounters() {
			int levelCount = Levels.Count;
			for (int i = 0; i < levelCount; i++) {
				Counters.Add(0);
			}
		}
		#region ICloneable<NumberingList> Members
		public NumberingList Clone() {
			// The new list already has nine levels and nine counters, which CopyFrom then
			// overwrites by index.
			NumberingList result = new NumberingList(documentModel);
			result.CopyFrom(this);
			return result;
		}
		#endregion
		public virtual void CopyFrom(NumberingList list) {
			// The id is copied as well, so a clone reports the same Id as its source.
			this.id = list.id;
			this.styleIndex = list.styleIndex;
			CopyCountersFrom(list.counters);
			CopyLevelsFrom(list.levels);
		}
		protected internal virtual void CopyCountersFrom(List<int> counters) {
			int count = counters.Count;
			// Assigns by index without adding, so a source with more counters than this list
			// throws ArgumentOutOfRangeException.
			for (int i = 0; i < count; i++)
				this.counters[i] = counters[i];
		}
		protected internal virtual void CopyLevelsFrom(ListLevelCollection levels) {
			int count = levels.Count;
			for (int i = 0; i < count; i++) {
				// Concrete ListLevels are deep-copied; any other level is rebuilt as a
				// StyleListLevel owned by this list, so it reads through the clone's own
				// StyleIndex.
				ListLevel level = levels[i] as ListLevel;
				if (level != null)
					this.levels[i] = level.Clone();
				else
					this.levels[i] = new StyleListLevel(this, i);
			}
		}
	}
	#endregion
	#region NumberingListCollection
	public class NumberingListCollection : List<NumberingList> {
	}
	#endregion
	#region NumberingListStyle
	/// <summary>
	/// The style that NumberingList slots fall back to: nine concrete ListLevels, no parent (Parent
	/// always returns null and ignores assignment), and nothing to merge from a parent.
	/// </summary>
	public class NumberingListStyle : StyleBase<NumberingListStyle> {
		ListLevelCollection levels;
		public NumberingListStyle(DocumentModel documentModel)
			: base(documentModel, null) {
			// CreateLevels must run before PopulateLevels, which adds to the Levels collection it
			// returns; both are virtual.
			this.levels = CreateLevels();
			PopulateLevels();
		}
		#region Properties
		protected internal ListLevelCollection Levels { get { return levels; } }
		public override NumberingListStyle Parent { get { return null; } set { } }
		#endregion
		protected internal virtual ListLevelCollection CreateLevels() {
			return new ListLevelCollection();
		}
		protected internal virtual void PopulateLevels() {
			for (int i = 0; i < 9; i++) {
				Levels.Add(new ListLevel(DocumentModel));
			}
		}
		public IListLevel GetLevel(int level) {
			return levels[level];
		}
		protected override void MergePropertiesWithParent() {
		}
	}
	#endregion
}
