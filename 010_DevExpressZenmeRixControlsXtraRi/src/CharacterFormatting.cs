/*
 * Keeps character formatting as shared, cached values. A CharacterFormattingInfo holds the values,
 * a CharacterFormattingOptions bit mask tells which of them are set, and a CharacterFormattingBase
 * pairs the two by their indices in the document model's caches. CharacterProperties is what an
 * owner edits: each setter takes a modifiable copy of its CharacterFormattingBase, writes one
 * value, raises that value's mask bit, swaps the copy back in through ReplaceInfo and then
 * notifies the owner. Merge fills the values a child leaves unset from a parent, one mask bit at a
 * time.
 */
using System;
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// The character formatting values: font, styles, lines, colours and script. Sizes are in
	/// points; FontUnderlineType is an underline style id.
	/// </summary>
	public class CharacterFormattingInfo : ICloneable<CharacterFormattingInfo> {
		/// <summary>
		/// A fresh info, and so the info cache's default item, starts at 12 point Times New Roman,
		/// with every other value at its type's default.
		/// </summary>
		public CharacterFormattingInfo() {
			FontName = "Times New Roman";
			FontSize = 12;
		}
		public string FontName { get; set; }
		public int FontSize { get; set; }
		public bool FontBold { get; set; }
		public bool FontItalic { get; set; }
		public bool AllCaps { get; set; }
		public bool UnderlineWordsOnly { get; set; }
		public bool StrikeoutWordsOnly { get; set; }
		public int FontUnderlineType { get; set; }
		public int FontStrikeoutType { get; set; }
		public Color ForeColor { get; set; }
		public Color BackColor { get; set; }
		public Color UnderlineColor { get; set; }
		public Color StrikeoutColor { get; set; }
		public CharacterFormattingScript Script { get; set; }
		/// <summary>
		/// A memberwise copy is a full copy here, since every value is a string, an int, a bool, a
		/// Color or an enum.
		/// </summary>
		public CharacterFormattingInfo Clone() {
			return (CharacterFormattingInfo)MemberwiseClone();
		}
		public void CopyFrom(CharacterFormattingInfo info) {
			FontName = info.FontName; FontSize = info.FontSize; FontBold = info.FontBold; FontItalic = info.FontItalic;
			AllCaps = info.AllCaps; UnderlineWordsOnly = info.UnderlineWordsOnly; StrikeoutWordsOnly = info.StrikeoutWordsOnly;
			FontUnderlineType = info.FontUnderlineType; FontStrikeoutType = info.FontStrikeoutType; ForeColor = info.ForeColor;
			BackColor = info.BackColor; UnderlineColor = info.UnderlineColor; StrikeoutColor = info.StrikeoutColor; Script = info.Script;
		}
		/// <summary>
		/// Copies the one value the mask names.
		/// </summary>
		public void CopyFrom(CharacterFormattingInfo info, CharacterFormattingOptions.Mask mask) {
			// The switch matches whole mask values only, so a mask of several bits (such as
			// UseFontBold | UseFontItalic) or UseAll matches no case and copies nothing; Merge
			// calls it with one bit at a time.
			switch (mask) {
				case CharacterFormattingOptions.Mask.UseFontName: FontName = info.FontName; break;
				case CharacterFormattingOptions.Mask.UseFontSize: FontSize = info.FontSize; break;
				case CharacterFormattingOptions.Mask.UseFontBold: FontBold = info.FontBold; break;
				case CharacterFormattingOptions.Mask.UseFontItalic: FontItalic = info.FontItalic; break;
				case CharacterFormattingOptions.Mask.UseAllCaps: AllCaps = info.AllCaps; break;
				case CharacterFormattingOptions.Mask.UseUnderlineWordsOnly: UnderlineWordsOnly = info.UnderlineWordsOnly; break;
				case CharacterFormattingOptions.Mask.UseStrikeoutWordsOnly: StrikeoutWordsOnly = info.StrikeoutWordsOnly; break;
				case CharacterFormattingOptions.Mask.UseFontUnderlineType: FontUnderlineType = info.FontUnderlineType; break;
				case CharacterFormattingOptions.Mask.UseFontStrikeoutType: FontStrikeoutType = info.FontStrikeoutType; break;
				case CharacterFormattingOptions.Mask.UseForeColor: ForeColor = info.ForeColor; break;
				case CharacterFormattingOptions.Mask.UseBackColor: BackColor = info.BackColor; break;
				case CharacterFormattingOptions.Mask.UseUnderlineColor: UnderlineColor = info.UnderlineColor; break;
				case CharacterFormattingOptions.Mask.UseStrikeoutColor: StrikeoutColor = info.StrikeoutColor; break;
				case CharacterFormattingOptions.Mask.UseScript: Script = info.Script; break;
			}
		}
		/// <summary>
		/// Compares all fourteen values, so two infos are equal only if every one of them matches.
		/// </summary>
		public override bool Equals(object obj) {
			CharacterFormattingInfo info = obj as CharacterFormattingInfo;
			return info != null && FontName == info.FontName && FontSize == info.FontSize && FontBold == info.FontBold &&
				FontItalic == info.FontItalic && AllCaps == info.AllCaps && UnderlineWordsOnly == info.UnderlineWordsOnly &&
				StrikeoutWordsOnly == info.StrikeoutWordsOnly && FontUnderlineType == info.FontUnderlineType &&
				FontStrikeoutType == info.FontStrikeoutType && ForeColor == info.ForeColor && BackColor == info.BackColor &&
				UnderlineColor == info.UnderlineColor && StrikeoutColor == info.StrikeoutColor && Script == info.Script;
		}
		/// <summary>
		/// Hashes only the name and size; equal infos agree on these, so the hash stays consistent
		/// with Equals, though infos differing only in other values share a hash.
		/// </summary>
		public override int GetHashCode() {
			return (FontName ?? "").GetHashCode() ^ FontSize;
		}
	}
	public class CharacterFormattingInfoCache : UniqueItemsCache<CharacterFormattingInfo> {
		/// <summary>
		/// Returns a new info with the constructor's defaults.
		/// </summary>
		protected override CharacterFormattingInfo CreateDefaultItem() {
			return new CharacterFormattingInfo();
		}
	}
	/// <summary>
	/// Which character formatting values are set.
	/// </summary>
	public class CharacterFormattingOptions : ICloneable<CharacterFormattingOptions> {
		/// <summary>
		/// One bit per value of CharacterFormattingInfo, in the order of its properties.
		/// </summary>
		[Flags]
		public enum Mask {
			UseNone = 0,
			UseFontName = 0x1,
			UseFontSize = 0x2,
			UseFontBold = 0x4,
			UseFontItalic = 0x8,
			UseAllCaps = 0x10,
			UseUnderlineWordsOnly = 0x20,
			UseStrikeoutWordsOnly = 0x40,
			UseFontUnderlineType = 0x80,
			UseFontStrikeoutType = 0x100,
			UseForeColor = 0x200,
			UseBackColor = 0x400,
			UseUnderlineColor = 0x800,
			UseStrikeoutColor = 0x1000,
			UseScript = 0x2000,
			/// <summary>
			/// Has every bit below the sign bit set, so it covers all fourteen value bits and
			/// GetVal returns true for any of them.
			/// </summary>
			UseAll = 0x7FFFFFFF
		}
		public CharacterFormattingOptions() {
		}
		/// <summary>
		/// Internal, so outside code gets only the parameterless constructor, whose Value is
		/// UseNone.
		/// </summary>
		internal CharacterFormattingOptions(Mask value) {
			Value = value;
		}
		internal Mask Value { get; set; }
		/// <summary>
		/// True if any bit of the mask is set: with Value = UseFontBold, GetVal(UseFontBold |
		/// UseFontItalic) is true.
		/// </summary>
		public bool GetVal(Mask mask) { return (Value & mask) != Mask.UseNone; }
		public void SetVal(Mask mask, bool bitVal) {
			// With Value = 0x6, SetVal(UseFontSize, false) leaves 0x4 and SetVal(UseFontName,
			// true) gives 0x7.
			Value = bitVal ? Value | mask : Value & ~mask;
		}
		public CharacterFormattingOptions Clone() {
			// The copy has its own Value, so setting bits on it leaves the original untouched.
			return new CharacterFormattingOptions(Value);
		}
		public override bool Equals(object obj) {
			CharacterFormattingOptions other = obj as CharacterFormattingOptions;
			return other != null && other.Value == Value;
		}
		public override int GetHashCode() {
			return (int)Value;
		}
	}
	/// <summary>
	/// Index 0 sets nothing, index 1 (the root style's) sets everything.
	/// </summary>
	public class CharacterFormattingOptionsCache : UniqueItemsCache<CharacterFormattingOptions> {
		protected override void InitItems() {
			base.InitItems();
			// Added after the base items, so the all-set options sit at the index after them,
			// which CharacterFormattingCache refers to as 1.
			Items.Add(new CharacterFormattingOptions(CharacterFormattingOptions.Mask.UseAll));
		}
		protected override CharacterFormattingOptions CreateDefaultItem() {
			return new CharacterFormattingOptions();
		}
	}
	/// <summary>
	/// A cached pair of character formatting values and the options telling which are set. Setting
	/// a value sets its option too.
	/// </summary>
	public class CharacterFormattingBase : IndexBasedObject<CharacterFormattingInfo, CharacterFormattingOptions>, ICloneable<CharacterFormattingBase> {
		internal CharacterFormattingBase(DocumentModel documentModel, int formattingInfoIndex, int formattingOptionsIndex)
			: base(documentModel, formattingInfoIndex, formattingOptionsIndex) {
		}
		protected internal override UniqueItemsCache<CharacterFormattingInfo> InfoCache { get { return DocumentModel.CharacterFormattingInfoCache; } }
		protected internal override UniqueItemsCache<CharacterFormattingOptions> OptionsCache { get { return DocumentModel.CharacterFormattingOptionsCache; } }
		/// <summary>
		/// Works on copies from GetInfoForModification and GetOptionsForModification and hands both
		/// to ReplaceInfo, so the cached items are not changed in place.
		/// </summary>
		internal void SetValue(Action<CharacterFormattingInfo> set, CharacterFormattingOptions.Mask mask) {
			CharacterFormattingInfo info = GetInfoForModification();
			CharacterFormattingOptions options = GetOptionsForModification();
			set(info);
			// Marks the value as set even if it was written with the value it already had.
			options.SetVal(mask, true);
			ReplaceInfo(info, options);
		}
		/// <summary>
		/// The clone refers to the same cache indices as this object.
		/// </summary>
		public CharacterFormattingBase Clone() {
			return new CharacterFormattingBase(DocumentModel, InfoIndex, OptionsIndex);
		}
		public void CopyFrom(CharacterFormattingBase formatting) {
			// Clones the other formatting's info and options before handing them to ReplaceInfo,
			// so this object never shares those instances.
			ReplaceInfo(formatting.Info.Clone(), formatting.Options.Clone());
		}
	}
	/// <summary>
	/// Index 0 is the empty formatting, index 1 the root formatting (default values, all set).
	/// </summary>
	public class CharacterFormattingCache : UniqueItemsCache<CharacterFormattingBase> {
		public CharacterFormattingCache(DocumentModel documentModel) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			// Info index 0 with options index 0: the default values with none of them marked as
			// set.
			Items.Add(new CharacterFormattingBase(documentModel, 0, 0));
			// Info index 0 with options index 1: the default values, with the all-set options.
			Items.Add(new CharacterFormattingBase(documentModel, 0, 1));
		}
		/// <summary>
		/// Returns null; this cache's two items are added by its constructor.
		/// </summary>
		protected override CharacterFormattingBase CreateDefaultItem() {
			return null;
		}
	}
	/// <summary>
	/// The character formatting of an owner (a range, a style, the document defaults).
	/// </summary>
	public interface ICharacterPropertiesContainer {
		DocumentModel DocumentModel { get; }
		void OnCharacterPropertiesChanged();
		IndexChangedHistoryItemCore CreateCharacterPropertiesChangedHistoryItem();
	}
	public class CharacterProperties : IndexBasedObject<CharacterFormattingBase> {
		readonly ICharacterPropertiesContainer owner;
		public CharacterProperties(ICharacterPropertiesContainer owner)
			: base(GetDocumentModel(owner)) {
			this.owner = owner;
		}
		/// <summary>
		/// Static because the base constructor needs the document model before the owner field is
		/// assigned; a null owner is rejected here, before owner.DocumentModel is read.
		/// </summary>
		static DocumentModel GetDocumentModel(ICharacterPropertiesContainer owner) {
			if (owner == null)
				Exceptions.ThrowArgumentNullException("owner");
			return owner.DocumentModel;
		}
		protected internal override UniqueItemsCache<CharacterFormattingBase> Cache { get { return DocumentModel.CharacterFormattingCache; } }
		/// <summary>
		/// Each getter reads through Info (the CharacterFormattingBase) to its Info (the values); a
		/// value that is not set still returns whatever the values hold.
		/// </summary>
		public string FontName { get { return Info.Info.FontName; } set { Set(i => i.FontName = value, CharacterFormattingOptions.Mask.UseFontName); } }
		public int FontSize { get { return Info.Info.FontSize; } set { Set(i => i.FontSize = value, CharacterFormattingOptions.Mask.UseFontSize); } }
		public bool FontBold { get { return Info.Info.FontBold; } set { Set(i => i.FontBold = value, CharacterFormattingOptions.Mask.UseFontBold); } }
		public bool FontItalic { get { return Info.Info.FontItalic; } set { Set(i => i.FontItalic = value, CharacterFormattingOptions.Mask.UseFontItalic); } }
		public bool AllCaps { get { return Info.Info.AllCaps; } set { Set(i => i.AllCaps = value, CharacterFormattingOptions.Mask.UseAllCaps); } }
		public bool UnderlineWordsOnly { get { return Info.Info.UnderlineWordsOnly; } set { Set(i => i.UnderlineWordsOnly = value, CharacterFormattingOptions.Mask.UseUnderlineWordsOnly); } }
		public bool StrikeoutWordsOnly { get { return Info.Info.StrikeoutWordsOnly; } set { Set(i => i.StrikeoutWordsOnly = value, CharacterFormattingOptions.Mask.UseStrikeoutWordsOnly); } }
		public int FontUnderlineType { get { return Info.Info.FontUnderlineType; } set { Set(i => i.FontUnderlineType = value, CharacterFormattingOptions.Mask.UseFontUnderlineType); } }
		public int FontStrikeoutType { get { return Info.Info.FontStrikeoutType; } set { Set(i => i.FontStrikeoutType = value, CharacterFormattingOptions.Mask.UseFontStrikeoutType); } }
		public Color ForeColor { get { return Info.Info.ForeColor; } set { Set(i => i.ForeColor = value, CharacterFormattingOptions.Mask.UseForeColor); } }
		public Color BackColor { get { return Info.Info.BackColor; } set { Set(i => i.BackColor = value, CharacterFormattingOptions.Mask.UseBackColor); } }
		public Color UnderlineColor { get { return Info.Info.UnderlineColor; } set { Set(i => i.UnderlineColor = value, CharacterFormattingOptions.Mask.UseUnderlineColor); } }
		public Color StrikeoutColor { get { return Info.Info.StrikeoutColor; } set { Set(i => i.StrikeoutColor = value, CharacterFormattingOptions.Mask.UseStrikeoutColor); } }
		public CharacterFormattingScript Script { get { return Info.Info.Script; } set { Set(i => i.Script = value, CharacterFormattingOptions.Mask.UseScript); } }
		/// <summary>
		/// Tells whether this object sets a value itself, as opposed to only holding its default;
		/// Merge asks the parent this for each bit.
		/// </summary>
		public bool UseVal(CharacterFormattingOptions.Mask mask) { return Info.Options.GetVal(mask); }
		/// <summary>
		/// The order matters: the owner is notified only after ReplaceInfo, so
		/// OnCharacterPropertiesChanged sees the new value.
		/// </summary>
		void Set(Action<CharacterFormattingInfo> set, CharacterFormattingOptions.Mask mask) {
			CharacterFormattingBase info = GetInfoForModification();
			info.SetValue(set, mask);
			ReplaceInfo(info);
			owner.OnCharacterPropertiesChanged();
		}
		/// <summary>
		/// Takes the parent's value for each value this does not set but the parent does.
		/// </summary>
		internal void Merge(CharacterProperties parent) {
			// Clones the values and options so that the loop changes copies rather than cached
			// items.
			CharacterFormattingBase info = GetInfoForModification();
			CharacterFormattingInfo values = info.Info.Clone();
			CharacterFormattingOptions options = info.Options.Clone();
			CharacterFormattingInfo parentValues = parent.Info.Info;
			// Enum.GetValues yields each named mask once; UseNone and UseAll are skipped, leaving
			// the single bits that CopyFrom with a mask accepts.
			foreach (CharacterFormattingOptions.Mask mask in Enum.GetValues(typeof(CharacterFormattingOptions.Mask))) {
				// Example: if this sets only FontBold and the parent sets everything, every value
				// but FontBold comes from the parent, and afterwards all bits are set.
				if (mask == CharacterFormattingOptions.Mask.UseNone || mask == CharacterFormattingOptions.Mask.UseAll || options.GetVal(mask) || !parent.UseVal(mask))
					continue;
				values.CopyFrom(parentValues, mask);
				options.SetVal(mask, true);
			}
			// The merged values go in as a pair and the formatting is swapped in as a whole, as
			// the setters do.
			info.ReplaceInfo(values, options);
			ReplaceInfo(info);
		}
		/// <summary>
		/// Takes all values and options of the other properties, replacing this object's own;
		/// unlike the setters, it does not notify the owner.
		/// </summary>
		public void CopyFrom(CharacterProperties properties) {
			CharacterFormattingBase info = GetInfoForModification();
			info.CopyFrom(properties.Info);
			ReplaceInfo(info);
		}
	}
}
