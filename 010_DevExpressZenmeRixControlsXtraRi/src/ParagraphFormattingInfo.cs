/*
 * Keeps paragraph formatting as plain value records and wraps them in index-based objects whose
 * entries are shared through caches on the DocumentModel. ParagraphFormattingInfo carries the
 * values, and ParagraphFormattingOptions carries a bit mask saying which of them are explicitly
 * set. ParagraphFormattingBase pairs an index into the info cache with one into the options cache.
 * ParagraphProperties holds an index into the ParagraphFormattingCache of ParagraphFormattingBase
 * entries. A ParagraphProperties setter gets a modifiable ParagraphFormattingBase, whose own
 * setter updates the value and its Use flag through ReplaceInfo, and the changed object is then
 * handed back through ReplaceInfo at the outer level.
 */
using System;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region ParagraphFormattingInfo
	/// <summary>
	/// Plain value record for a paragraph's formatting; which of these values are actually set is
	/// tracked separately by ParagraphFormattingOptions.
	/// </summary>
	public class ParagraphFormattingInfo : ICloneable<ParagraphFormattingInfo> {
		#region Fields
		ParagraphAlignment alignment;
		int leftIndent;
		int rightIndent;
		int spacingBefore;
		int spacingAfter;
		ParagraphLineSpacing lineSpacingType;
		float lineSpacing;
		ParagraphFirstLineIndent firstLineIndentType;
		int firstLineIndent;
		bool suppressHyphenation;
		#endregion
		public ParagraphFormattingInfo() {
		}
		#region Properties
		public ParagraphAlignment Alignment { get { return alignment; } set { alignment = value; } }
		/// <summary>
		/// LeftIndent and RightIndent accept any int, negative included; only SpacingBefore,
		/// SpacingAfter, LineSpacing and FirstLineIndent reject values below zero.
		/// </summary>
		public int LeftIndent { get { return leftIndent; } set { leftIndent = value; } }
		public int RightIndent { get { return rightIndent; } set { rightIndent = value; } }
		public int SpacingBefore {
			get { return spacingBefore; }
			set {
				// A negative value goes to Exceptions.ThrowArgumentException together with the
				// property name, and zero is accepted; the same guard appears in SpacingAfter,
				// LineSpacing and FirstLineIndent.
				if (value < 0)
					Exceptions.ThrowArgumentException("SpacingBefore", value);
				spacingBefore = value;
			}
		}
		public int SpacingAfter {
			get { return spacingAfter; }
			set {
				if (value < 0)
					Exceptions.ThrowArgumentException("SpacingAfter", value);
				spacingAfter = value;
			}
		}
		public ParagraphLineSpacing LineSpacingType { get { return lineSpacingType; } set { lineSpacingType = value; } }
		public float LineSpacing {
			get { return lineSpacing; }
			set {
				if (value < 0)
					Exceptions.ThrowArgumentException("LineSpacing", value);
				lineSpacing = value;
			}
		}
		public ParagraphFirstLineIndent FirstLineIndentType { get { return firstLineIndentType; } set { firstLineIndentType = value; } }
		public int FirstLineIndent {
			get { return firstLineIndent; }
			set {
				if (value < 0)
					Exceptions.ThrowArgumentException("FirstLineIndent", value);
				firstLineIndent = value;
			}
		}
		public bool SuppressHyphenation { get { return suppressHyphenation; } set { suppressHyphenation = value; } }
		#endregion
		public ParagraphFormattingInfo Clone() {
			// The copy is built through CopyFrom, so each value passes the same setter checks as a
			// direct assignment.
			ParagraphFormattingInfo result = new ParagraphFormattingInfo();
			result.CopyFrom(this);
			return result;
		}
		/// <summary>
		/// Copies the fields one by one through the public setters. The fields are written only by
		/// those setters, so the checked values are already non-negative and the checks pass here.
		/// </summary>
		public void CopyFrom(ParagraphFormattingInfo val) {
			Alignment = val.Alignment;
			LeftIndent = val.LeftIndent;
			RightIndent = val.RightIndent;
			SpacingBefore = val.SpacingBefore;
			SpacingAfter = val.SpacingAfter;
			LineSpacingType = val.LineSpacingType;
			LineSpacing = val.LineSpacing;
			FirstLineIndentType = val.FirstLineIndentType;
			FirstLineIndent = val.FirstLineIndent;
			SuppressHyphenation = val.SuppressHyphenation;
		}
		/// <summary>
		/// Compares every field except two. LineSpacing is ignored when the line spacing type is
		/// Single, Double or Sesquialteral, and FirstLineIndent is ignored when the first-line
		/// indent type is None. The types are compared earlier in the &amp;&amp; chain, so by the
		/// time the skip tests run on this instance they hold for both. For example, two infos of
		/// type Double with LineSpacing 0 and 1.5 compare equal.
		/// </summary>
		public override bool Equals(object obj) {
			ParagraphFormattingInfo info = (ParagraphFormattingInfo)obj;
			if (Alignment == info.Alignment &&
				LeftIndent == info.LeftIndent &&
				RightIndent == info.RightIndent &&
				SpacingAfter == info.SpacingAfter &&
				SpacingBefore == info.SpacingBefore &&
				LineSpacingType == info.LineSpacingType &&
				FirstLineIndentType == info.FirstLineIndentType &&
				(SkipCompareLineSpacing() || LineSpacing == info.LineSpacing) &&
				(SkipCompareFirstLineIndent() || FirstLineIndent == info.FirstLineIndent) &&
				SuppressHyphenation == info.SuppressHyphenation
				) return true;
			return false;
		}
		bool SkipCompareLineSpacing() {
			return LineSpacingType == ParagraphLineSpacing.Single ||
				LineSpacingType == ParagraphLineSpacing.Double ||
				LineSpacingType == ParagraphLineSpacing.Sesquialteral;
		}
		bool SkipCompareFirstLineIndent() {
			return FirstLineIndentType == ParagraphFirstLineIndent.None;
		}
		public override int GetHashCode() {
			return base.GetHashCode();
		}
	}
	#endregion
	#region ParagraphFormattingInfoCache
	public class ParagraphFormattingInfoCache : UniqueItemsCache<ParagraphFormattingInfo> {
		internal const int DefaultItemIndex = 0;
		public ParagraphFormattingInfoCache() {
		}
		/// <summary>
		/// The default item is an info with every field at its zero default.
		/// </summary>
		protected override ParagraphFormattingInfo CreateDefaultItem() {
			ParagraphFormattingInfo info = new ParagraphFormattingInfo();
			return info;
		}
	}
	#endregion
	#region ParagraphFormattingCache
	public class ParagraphFormattingCache : UniqueItemsCache<ParagraphFormattingBase> {
		public const int RootParagraphFormattingIndex = 1;
		public const int EmptyParagraphFormattingIndex = 0;
		#region Fields
		DocumentModel documentModel;
		#endregion
		/// <summary>
		/// Seeds the cache with two ParagraphFormattingBase entries, both pointing at formatting
		/// info 0. The first pairs it with options index 0 and the second with options index 1,
		/// which ParagraphFormattingOptionsCache names as the empty and the root options. If Items
		/// is empty when this body runs, these entries land at EmptyParagraphFormattingIndex 0 and
		/// RootParagraphFormattingIndex 1, so the order of the two Add calls matters.
		/// </summary>
		public ParagraphFormattingCache(DocumentModel documentModel) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			this.documentModel = documentModel;
			Items.Add(new ParagraphFormattingBase(DocumentModel, 0, 0));
			Items.Add(new ParagraphFormattingBase(DocumentModel, 0, 1));
		}
		#region Properties
		public DocumentModel DocumentModel { get { return documentModel; } }
		#endregion
		protected override ParagraphFormattingBase CreateDefaultItem() {
			return null;
		}
	}
	#endregion
	#region ParagraphFormattingOptions
	#region ParagraphFormattingOptions
	/// <summary>
	/// Bit set recording which ParagraphFormattingInfo values are explicitly specified; each Use
	/// property reads or writes a single bit of val.
	/// </summary>
	public class ParagraphFormattingOptions : ICloneable<ParagraphFormattingOptions> {
		#region UseValueMask enum
		public enum Mask {
			UseNone = 0,
			UseAlignment = 0x00000001,
			UseLeftIndent = 0x00000002,
			UseRightIndent = 0x00000004,
			UseSpacingBefore = 0x00000008,
			UseSpacingAfter = 0x00000010,
			UseLineSpacing = 0x00000020,
			UseFirstLineIndent = 0x00000040,
			UseSuppressHyphenation = 0x00000080,
			/// <summary>
			/// 0x7FFFFFFF sets every bit except the sign bit, so it covers all eight flags defined
			/// above.
			/// </summary>
			UseAll = 0x7FFFFFFF
		}
		#endregion
		#region Fields
		/// <summary>
		/// The parameterless constructor leaves this at UseNone (0), so a new options object marks
		/// nothing as set.
		/// </summary>
		ParagraphFormattingOptions.Mask val;
		#endregion
		#region Properties
		internal ParagraphFormattingOptions.Mask Value { get { return val; } set { val = value; } }
		public bool UseAlignment { get { return GetVal(Mask.UseAlignment); } set { SetVal(Mask.UseAlignment, value); } }
		public bool UseLeftIndent { get { return GetVal(Mask.UseLeftIndent); } set { SetVal(Mask.UseLeftIndent, value); } }
		public bool UseRightIndent { get { return GetVal(Mask.UseRightIndent); } set { SetVal(Mask.UseRightIndent, value); } }
		public bool UseSpacingBefore { get { return GetVal(Mask.UseSpacingBefore); } set { SetVal(Mask.UseSpacingBefore, value); } }
		public bool UseSpacingAfter { get { return GetVal(Mask.UseSpacingAfter); } set { SetVal(Mask.UseSpacingAfter, value); } }
		public bool UseLineSpacing { get { return GetVal(Mask.UseLineSpacing); } set { SetVal(Mask.UseLineSpacing, value); } }
		public bool UseFirstLineIndent { get { return GetVal(Mask.UseFirstLineIndent); } set { SetVal(Mask.UseFirstLineIndent, value); } }
		public bool UseSuppressHyphenation { get { return GetVal(Mask.UseSuppressHyphenation); } set { SetVal(Mask.UseSuppressHyphenation, value); } }
		#endregion
		/// <summary>
		/// Sets or clears only the given bits. For example, with val 0x21 (alignment and line
		/// spacing), clearing UseAlignment gives 0x21 &amp; ~0x01 = 0x20.
		/// </summary>
		void SetVal(Mask mask, bool bitVal) {
			if (bitVal) {
				val |= mask;
			}
			else {
				val &= ~mask;
			}
		}
		/// <summary>
		/// True if any bit of mask is set, so a combined mask tests for either flag. With val 0x20,
		/// GetVal(UseLeftIndent) is 0x20 &amp; 0x02 = 0, which is false.
		/// </summary>
		public bool GetVal(Mask mask) { return ((val & mask) != (ParagraphFormattingOptions.Mask)0); }
		public ParagraphFormattingOptions() {
		}
		internal ParagraphFormattingOptions(ParagraphFormattingOptions.Mask val) {
			this.val = val;
		}
		public ParagraphFormattingOptions Clone() {
			return new ParagraphFormattingOptions(val);
		}
		/// <summary>
		/// Two options objects are equal exactly when their masks match, and GetHashCode returns
		/// that mask as an int, so equal objects hash alike.
		/// </summary>
		public override bool Equals(object obj) {
			ParagraphFormattingOptions other = (ParagraphFormattingOptions)obj;
			return other.Value == Value;
		}
		public override int GetHashCode() {
			return (int)Value;
		}
		public void CopyFrom(ParagraphFormattingOptions options) {
			val = options.Value;
		}
	}
	#endregion
	#region ParagraphFormattingOptionsCache
	public class ParagraphFormattingOptionsCache : UniqueItemsCache<ParagraphFormattingOptions> {
		internal const int EmptyParagraphFormattingOptionIndex = 0;
		internal const int RootParagraphFormattingOptionIndex = 1;
		public ParagraphFormattingOptionsCache() {
		}
		/// <summary>
		/// Appends an options object with UseAll after the base items. The constants give index 1
		/// to this root entry and index 0 to the empty one; CreateDefaultItem builds a UseNone
		/// mask.
		/// </summary>
		protected override void InitItems() {
			base.InitItems();
			AddRootStyleOptions();
		}
		protected override ParagraphFormattingOptions CreateDefaultItem() {
			return new ParagraphFormattingOptions();
		}
		void AddRootStyleOptions() {
			Items.Add(new ParagraphFormattingOptions(ParagraphFormattingOptions.Mask.UseAll));
		}
	}
	#endregion
	#endregion
	#region ParagraphFormattingBase
	/// <summary>
	/// Pairs an index into the DocumentModel's ParagraphFormattingInfoCache with one into its
	/// ParagraphFormattingOptionsCache, and exposes each paragraph value together with its Use
	/// flag.
	/// </summary>
	public class ParagraphFormattingBase : IndexBasedObject<ParagraphFormattingInfo, ParagraphFormattingOptions>, ICloneable<ParagraphFormattingBase> {
		internal ParagraphFormattingBase(DocumentModel documentModel, int formattingInfoIndex, int formattingOptionsIndex)
			: base(documentModel, formattingInfoIndex, formattingOptionsIndex) {
		}
		#region Properties
		internal ParagraphFormattingInfo FormattingInfo { get { return Info; } }
		internal ParagraphFormattingOptions FormattingOptions { get { return Options; } }
		/// <summary>
		/// These two overrides point the base class at the document's caches, which InfoIndex and
		/// OptionsIndex refer to.
		/// </summary>
		protected internal override UniqueItemsCache<ParagraphFormattingInfo> InfoCache { get { return DocumentModel.ParagraphFormattingInfoCache; } }
		protected internal override UniqueItemsCache<ParagraphFormattingOptions> OptionsCache { get { return DocumentModel.ParagraphFormattingOptionsCache; } }
		public ParagraphAlignment Alignment {
			get { return Info.Alignment; }
			set {
				// Returns early only when the value is unchanged and its Use flag is already set,
				// so assigning the current value to an unset property still marks it as used.
				// Every setter in this class follows the same pattern.
				if (Info.Alignment == value && Options.UseAlignment)
					return;
				SetAlignmentCore(value);
			}
		}
		void SetAlignmentCore(ParagraphAlignment value) {
			// Takes modifiable info and options from the base, changes the value and raises its
			// flag, then passes both to ReplaceInfo, so the value and the flag change in the same
			// call.
			ParagraphFormattingInfo info = GetInfoForModification();
			ParagraphFormattingOptions options = GetOptionsForModification();
			info.Alignment = value;
			options.UseAlignment = true;
			ReplaceInfo(info, options);
		}
		/// <summary>
		/// FirstLineIndent and FirstLineIndentType share the UseFirstLineIndent flag, so setting
		/// either one marks both as used.
		/// </summary>
		public int FirstLineIndent {
			get { return Info.FirstLineIndent; }
			set {
				if (Info.FirstLineIndent == value && Options.UseFirstLineIndent)
					return;
				SetFirstLineIndentCore(value);
			}
		}
		void SetFirstLineIndentCore(int value) {
			ParagraphFormattingInfo info = GetInfoForModification();
			ParagraphFormattingOptions options = GetOptionsForModification();
			info.FirstLineIndent = value;
			options.UseFirstLineIndent = true;
			ReplaceInfo(info, options);
		}
		public ParagraphFirstLineIndent FirstLineIndentType {
			get {
				return Info.FirstLineIndentType;
			}
			set {
				if (Info.FirstLineIndentType == value && Options.UseFirstLineIndent)
					return;
				SetFirstLineIndentTypeCore(value);
			}
		}
		void SetFirstLineIndentTypeCore(ParagraphFirstLineIndent value) {
			ParagraphFormattingInfo info = GetInfoForModification();
			ParagraphFormattingOptions options = GetOptionsForModification();
			info.FirstLineIndentType = value;
			// Changing the type resets the indent amount to 0, so set the type before the amount.
			// Setting FirstLineIndent to 720 and then assigning a different type leaves the indent
			// at 0.
			info.FirstLineIndent = 0;
			options.UseFirstLineIndent = true;
			ReplaceInfo(info, options);
		}
		public int LeftIndent {
			get { return Info.LeftIndent; }
			set {
				if (Info.LeftIndent == value && Options.UseLeftIndent)
					return;
				SetLeftIndentCore(value);
			}
		}
		void SetLeftIndentCore(int value) {
			ParagraphFormattingInfo info = GetInfoForModification();
			ParagraphFormattingOptions options = GetOptionsForModification();
			info.LeftIndent = value;
			options.UseLeftIndent = true;
			ReplaceInfo(info, options);
		}
		/// <summary>
		/// LineSpacing shares the UseLineSpacing flag with LineSpacingType, and the float is
		/// compared exactly in the early-exit test.
		/// </summary>
		public float LineSpacing {
			get { return Info.LineSpacing; }
			set {
				if (Info.LineSpacing == value && Options.UseLineSpacing)
					return;
				SetLineSpacingCore(value);
			}
		}
		void SetLineSpacingCore(float value) {
			ParagraphFormattingInfo info = GetInfoForModification();
			ParagraphFormattingOptions options = GetOptionsForModification();
			info.LineSpacing = value;
			options.UseLineSpacing = true;
			ReplaceInfo(info, options);
		}
		public ParagraphLineSpacing LineSpacingType {
			get {
				return Info.LineSpacingType;
			}
			set {
				if (Info.LineSpacingType == value && Options.UseLineSpacing)
					return;
				SetLineSpacingTypeCore(value);
			}
		}
		void SetLineSpacingTypeCore(ParagraphLineSpacing value) {

			ParagraphFormattingInfo info = GetInfoForModification();
			ParagraphFormattingOptions options = GetOptionsForModification();
			info.LineSpacingType = value;
			// Changing the type resets the spacing amount to 0, so set the type first. For Single,
			// Double and Sesquialteral, ParagraphFormattingInfo.Equals ignores the amount anyway.
			info.LineSpacing = 0;
			options.UseLineSpacing = true;
			ReplaceInfo(info, options);
		}
		public int RightIndent {
			get { return Info.RightIndent; }
			set {
				if (Info.RightIndent == value && Options.UseRightIndent)
					return;
				SetRightIndentCore(value);
			}
		}
		void SetRightIndentCore(int value) {
			ParagraphFormattingInfo info = GetInfoForModification();
			ParagraphFormattingOptions options = GetOptionsForModification();
			info.RightIndent = value;
			options.UseRightIndent = true;
			ReplaceInfo(info, options);
		}
		public int SpacingAfter {
			get { return Info.SpacingAfter; }
			set {
				if (Info.SpacingAfter == value && Options.UseSpacingAfter)
					return;
				SetSpacingAfterCore(value);
			}
		}
		void SetSpacingAfterCore(int value) {
			ParagraphFormattingInfo info = GetInfoForModification();
			ParagraphFormattingOptions options = GetOptionsForModification();
			info.SpacingAfter = value;
			options.UseSpacingAfter = true;
			ReplaceInfo(info, options);
		}
		public int SpacingBefore {
			get { return Info.SpacingBefore; }
			set {
				if (Info.SpacingBefore == value && Options.UseSpacingBefore)
					return;
				SetSpacingBeforeCore(value);
			}
		}
		void SetSpacingBeforeCore(int value) {
			ParagraphFormattingInfo info = GetInfoForModification();
			ParagraphFormattingOptions options = GetOptionsForModification();
			info.SpacingBefore = value;
			options.UseSpacingBefore = true;
			ReplaceInfo(info, options);
		}
		public bool SuppressHyphenation {
			get { return Info.SuppressHyphenation; }
			set {
				if (Info.SuppressHyphenation == value && Options.UseSuppressHyphenation)
					return;
				SetSuppressHyphenationCore(value);
			}
		}
		void SetSuppressHyphenationCore(bool value) {
			ParagraphFormattingInfo info = GetInfoForModification();
			ParagraphFormattingOptions options = GetOptionsForModification();
			info.SuppressHyphenation = value;
			options.UseSuppressHyphenation = true;
			ReplaceInfo(info, options);
		}
		#endregion
		/// <summary>
		/// Unlike the Alignment setter, this leaves the current object untouched. It clones info
		/// and options, applies the change and raises the flag, then returns a new object built
		/// from cache indices for the clones, or this object when nothing would change. The other
		/// Change methods below work the same way.
		/// </summary>
		public ParagraphFormattingBase ChangeAlignment(ParagraphAlignment newAlignment) {
			if (FormattingInfo.Alignment == newAlignment && FormattingOptions.UseAlignment)
				return this;
			ParagraphFormattingInfo newInfo = FormattingInfo.Clone();
			ParagraphFormattingOptions newOptions = FormattingOptions.Clone();
			newInfo.Alignment = newAlignment;
			newOptions.UseAlignment = true;
			return CreateCharacterFormatting(newInfo, newOptions);
		}
		public ParagraphFormattingBase ChangeFirstLineIndent(int newFirstLineIndent) {
			if (FormattingInfo.FirstLineIndent == newFirstLineIndent && FormattingOptions.UseFirstLineIndent)
				return this;
			ParagraphFormattingInfo newInfo = FormattingInfo.Clone();
			ParagraphFormattingOptions newOptions = FormattingOptions.Clone();
			newInfo.FirstLineIndent = newFirstLineIndent;
			newOptions.UseFirstLineIndent = true;
			return CreateCharacterFormatting(newInfo, newOptions);
		}
		public ParagraphFormattingBase ChangeFirstLineIndentType(ParagraphFirstLineIndent newFirstLineIndentType) {
			if (FormattingInfo.FirstLineIndentType == newFirstLineIndentType && FormattingOptions.UseFirstLineIndent)
				return this;
			ParagraphFormattingInfo newInfo = FormattingInfo.Clone();
			ParagraphFormattingOptions newOptions = FormattingOptions.Clone();
			newInfo.FirstLineIndentType = newFirstLineIndentType;
			// Zeroes the indent amount, as SetFirstLineIndentTypeCore does, so the returned object
			// never carries over the previous amount.
			newInfo.FirstLineIndent = 0;
			newOptions.UseFirstLineIndent = true;
			return CreateCharacterFormatting(newInfo, newOptions);
		}
		public ParagraphFormattingBase ChangeLeftIndent(int newLeftIndent) {
			if (FormattingInfo.LeftIndent == newLeftIndent && FormattingOptions.UseLeftIndent)
				return this;
			ParagraphFormattingInfo newInfo = FormattingInfo.Clone();
			ParagraphFormattingOptions newOptions = FormattingOptions.Clone();
			newInfo.LeftIndent = newLeftIndent;
			newOptions.UseLeftIndent = true;
			return CreateCharacterFormatting(newInfo, newOptions);
		}
		public ParagraphFormattingBase ChangeLineSpacing(float newLineSpacing) {
			if (FormattingInfo.LineSpacing == newLineSpacing && FormattingOptions.UseLineSpacing)
				return this;
			ParagraphFormattingInfo newInfo = FormattingInfo.Clone();
			ParagraphFormattingOptions newOptions = FormattingOptions.Clone();
			newInfo.LineSpacing = newLineSpacing;
			newOptions.UseLineSpacing = true;
			return CreateCharacterFormatting(newInfo, newOptions);
		}
		public ParagraphFormattingBase ChangeLineSpacingType(ParagraphLineSpacing newLineSpacingType) {
			if (FormattingInfo.LineSpacingType == newLineSpacingType && FormattingOptions.UseLineSpacing)
				return this;
			ParagraphFormattingInfo newInfo = FormattingInfo.Clone();
			ParagraphFormattingOptions newOptions = FormattingOptions.Clone();
			newInfo.LineSpacingType = newLineSpacingType;
			// Zeroes the spacing amount, just as SetLineSpacingTypeCore does.
			newInfo.LineSpacing = 0;
			newOptions.UseLineSpacing = true;
			return CreateCharacterFormatting(newInfo, newOptions);
		}
		public ParagraphFormattingBase ChangeRightIndent(int newRightIndent) {
			if (FormattingInfo.RightIndent == newRightIndent && FormattingOptions.UseRightIndent)
				return this;
			ParagraphFormattingInfo newInfo = FormattingInfo.Clone();
			ParagraphFormattingOptions newOptions = FormattingOptions.Clone();
			newInfo.RightIndent = newRightIndent;
			newOptions.UseRightIndent = true;
			return CreateCharacterFormatting(newInfo, newOptions);
		}
		public ParagraphFormattingBase ChangeSpacingAfter(int newSpacingAfter) {
			if (FormattingInfo.SpacingAfter == newSpacingAfter && FormattingOptions.UseSpacingAfter)
				return this;
			ParagraphFormattingInfo newInfo = FormattingInfo.Clone();
			ParagraphFormattingOptions newOptions = FormattingOptions.Clone();
			newInfo.SpacingAfter = newSpacingAfter;
			newOptions.UseSpacingAfter = true;
			return CreateCharacterFormatting(newInfo, newOptions);
		}
		public ParagraphFormattingBase ChangeSpacingBefore(int newSpacingBefore) {
			if (FormattingInfo.SpacingBefore == newSpacingBefore && FormattingOptions.UseSpacingBefore)
				return this;
			ParagraphFormattingInfo newInfo = FormattingInfo.Clone();
			ParagraphFormattingOptions newOptions = FormattingOptions.Clone();
			newInfo.SpacingBefore = newSpacingBefore;
			newOptions.UseSpacingBefore = true;
			return CreateCharacterFormatting(newInfo, newOptions);
		}
		public ParagraphFormattingBase ChangeSuppressHyphenation(bool newSuppressHyphenation) {
			if (FormattingInfo.SuppressHyphenation == newSuppressHyphenation && FormattingOptions.UseSuppressHyphenation)
				return this;
			ParagraphFormattingInfo newInfo = FormattingInfo.Clone();
			ParagraphFormattingOptions newOptions = FormattingOptions.Clone();
			newInfo.SuppressHyphenation = newSuppressHyphenation;
			newOptions.UseSuppressHyphenation = true;
			return CreateCharacterFormatting(newInfo, newOptions);
		}
		/// <summary>
		/// Gets indices for the new options and info from the two caches through GetItemIndex, and
		/// wraps them in a new object on the same DocumentModel.
		/// </summary>
		ParagraphFormattingBase CreateCharacterFormatting(ParagraphFormattingInfo newInfo, ParagraphFormattingOptions newOptions) {
			int optionsIndex = DocumentModel.ParagraphFormattingOptionsCache.GetItemIndex(newOptions);
			int infoIndex = DocumentModel.ParagraphFormattingInfoCache.GetItemIndex(newInfo);
			return new ParagraphFormattingBase(DocumentModel, infoIndex, optionsIndex);
		}
		public ParagraphFormattingBase Clone() {
			// Copies only the two indices, so the clone refers to the same cache entries as this
			// object.
			return new ParagraphFormattingBase(DocumentModel, InfoIndex, OptionsIndex);
		}
		/// <summary>
		/// Takes both the values and the Use flags from the source and replaces them in a single
		/// ReplaceInfo call.
		/// </summary>
		public void CopyFrom(ParagraphFormattingBase paragraphFormatting) {
			ParagraphFormattingInfo info = GetInfoForModification();
			ParagraphFormattingOptions options = GetOptionsForModification();
			info.CopyFrom(paragraphFormatting.Info);
			options.CopyFrom(paragraphFormatting.Options);
			ReplaceInfo(info, options);
		}
	}
	#endregion
	#region ParagraphProperties
	/// <summary>
	/// Per-owner paragraph properties stored as an index into
	/// DocumentModel.ParagraphFormattingCache, whose items are ParagraphFormattingBase objects.
	/// </summary>
	public class ParagraphProperties : IndexBasedObject<ParagraphFormattingBase> {
		#region Fields
		IParagraphPropertiesContainer owner;
		#endregion
		public ParagraphProperties(IParagraphPropertiesContainer owner)
			: base(GetDocumentManager(owner)) {
			this.owner = owner;
		}
		/// <summary>
		/// Static because it runs inside the base-constructor call, before the owner field is
		/// assigned; it checks owner for null before reading its DocumentModel.
		/// </summary>
		static DocumentModel GetDocumentManager(IParagraphPropertiesContainer owner) {
			if (owner == null)
				Exceptions.ThrowArgumentNullException("owner");
			return owner.DocumentModel;
		}
		#region Properties
		protected internal override UniqueItemsCache<ParagraphFormattingBase> Cache { get { return DocumentModel.ParagraphFormattingCache; } }
		public ParagraphAlignment Alignment {
			get { return Info.Alignment; }
			set {
				// Skips only an unchanged value whose flag is already set, matching
				// ParagraphFormattingBase; that class then repeats the same test inside its own
				// setter.
				if (Info.Alignment == value && UseAlignment)
					return;
				SetAlignmentCore(value);
			}
		}
		/// <summary>
		/// Each Use property reads the flag from the options of the current cache entry.
		/// </summary>
		public bool UseAlignment { get { return Info.Options.UseAlignment; } }
		void SetAlignmentCore(ParagraphAlignment value) {
			ParagraphFormattingBase info = GetInfoForModification();
			// The assignment goes through the ParagraphFormattingBase setter, which updates its
			// info, options and flag; the changed object is then stored back through ReplaceInfo.
			info.Alignment = value;
			ReplaceInfo(info);
		}
		public int FirstLineIndent {
			get { return Info.FirstLineIndent; }
			set {
				if (Info.FirstLineIndent == value && UseFirstLineIndent)
					return;
				SetFirstLineIndentCore(value);
			}
		}
		public bool UseFirstLineIndent { get { return Info.Options.UseFirstLineIndent; } }
		void SetFirstLineIndentCore(int value) {
			ParagraphFormattingBase info = GetInfoForModification();
			info.FirstLineIndent = value;
			ReplaceInfo(info);
		}
		public ParagraphFirstLineIndent FirstLineIndentType {
			get {
				return Info.FirstLineIndentType;
			}
			set {
				if (Info.FirstLineIndentType == value && UseFirstLineIndentType)
					return;
				SetFirstLineIndentTypeCore(value);
			}
		}
		/// <summary>
		/// Reads the same UseFirstLineIndent bit as UseFirstLineIndent; the type has no flag of its
		/// own.
		/// </summary>
		public bool UseFirstLineIndentType { get { return Info.Options.UseFirstLineIndent; } }
		void SetFirstLineIndentTypeCore(ParagraphFirstLineIndent value) {
			ParagraphFormattingBase info = GetInfoForModification();
			// The ParagraphFormattingBase setter this calls also resets FirstLineIndent to 0.
			info.FirstLineIndentType = value;
			ReplaceInfo(info);
		}
		public int LeftIndent {
			get { return Info.LeftIndent; }
			set {
				if (Info.LeftIndent == value && UseLeftIndent)
					return;
				SetLeftIndentCore(value);
			}
		}
		public bool UseLeftIndent { get { return Info.Options.UseLeftIndent; } }
		void SetLeftIndentCore(int value) {
			ParagraphFormattingBase info = GetInfoForModification();
			info.LeftIndent = value;
			ReplaceInfo(info);
		}
		public float LineSpacing {
			get { return Info.LineSpacing; }
			set {
				if (Info.LineSpacing == value && UseLineSpacing)
					return;
				SetLineSpacingCore(value);
			}
		}
		public bool UseLineSpacing { get { return Info.Options.UseLineSpacing; } }
		void SetLineSpacingCore(float value) {
			ParagraphFormattingBase info = GetInfoForModification();
			info.LineSpacing = value;
			ReplaceInfo(info);
		}
		public ParagraphLineSpacing LineSpacingType {
			get {
				return Info.LineSpacingType;
			}
			set {
				if (Info.LineSpacingType == value && UseLineSpacingType)
					return;
				SetLineSpacingTypeCore(value);
			}
		}
		/// <summary>
		/// Reads the same UseLineSpacing bit as UseLineSpacing.
		/// </summary>
		public bool UseLineSpacingType { get { return Info.Options.UseLineSpacing; } }
		void SetLineSpacingTypeCore(ParagraphLineSpacing value) {
			ParagraphFormattingBase info = GetInfoForModification();
			// The ParagraphFormattingBase setter this calls also resets LineSpacing to 0.
			info.LineSpacingType = value;
			ReplaceInfo(info);
		}
		public int RightIndent {
			get { return Info.RightIndent; }
			set {
				if (Info.RightIndent == value && UseRightIndent)
					return;
				SetRightIndentCore(value);
			}
		}
		public bool UseRightIndent { get { return Info.Options.UseRightIndent; } }
		void SetRightIndentCore(int value) {
			ParagraphFormattingBase info = GetInfoForModification();
			info.RightIndent = value;
			ReplaceInfo(info);
		}
		public int SpacingAfter {
			get { return Info.SpacingAfter; }
			set {
				if (Info.SpacingAfter == value && UseSpacingAfter)
					return;
				SetSpacingAfterCore(value);
			}
		}
		public bool UseSpacingAfter { get { return Info.Options.UseSpacingAfter; } }
		void SetSpacingAfterCore(int value) {
			ParagraphFormattingBase info = GetInfoForModification();
			info.SpacingAfter = value;
			ReplaceInfo(info);
		}
		public int SpacingBefore {
			get { return Info.SpacingBefore; }
			set {
				if (Info.SpacingBefore == value && UseSpacingBefore)
					return;
				SetSpacingBeforeCore(value);
			}
		}
		public bool UseSpacingBefore { get { return Info.Options.UseSpacingBefore; } }
		void SetSpacingBeforeCore(int value) {
			ParagraphFormattingBase info = GetInfoForModification();
			info.SpacingBefore = value;
			ReplaceInfo(info);
		}
		public bool SuppressHyphenation {
			get { return Info.SuppressHyphenation; }
			set {
				if (Info.SuppressHyphenation == value && UseSuppressHyphenation)
					return;
				SetSuppressHyphenationCore(value);
			}
		}
		public bool UseSuppressHyphenation { get { return Info.Options.UseSuppressHyphenation; } }
		void SetSuppressHyphenationCore(bool value) {
			ParagraphFormattingBase info = GetInfoForModification();
			info.SuppressHyphenation = value;
			ReplaceInfo(info);
		}
		/// <summary>
		/// True if any bit of mask is set in the current options. UseVal(UseLeftIndent |
		/// UseRightIndent) is true when either indent is set.
		/// </summary>
		protected internal bool UseVal(ParagraphFormattingOptions.Mask mask) { return ((Info.Options.Value & mask) != (ParagraphFormattingOptions.Mask)0); }
		#endregion
		/// <summary>
		/// Copies the source's values together with their Use flags into a modifiable entry, then
		/// replaces this object's entry with it.
		/// </summary>
		public void CopyFrom(ParagraphProperties paragraphProperties) {
			ParagraphFormattingBase info = GetInfoForModification();
			info.CopyFrom(paragraphProperties.Info);
			ReplaceInfo(info);
		}
		/// <summary>
		/// Differs from CopyFrom only in storing the result through ReplaceInfoCore instead of
		/// ReplaceInfo.
		/// </summary>
		internal void CopyFromCore(ParagraphProperties paragraphProperties) {
			ParagraphFormattingBase info = GetInfoForModification();
			info.CopyFrom(paragraphProperties.Info);
			ReplaceInfoCore(info);
		}
		/// <summary>
		/// Two properties objects are equal when they point at the same cache index, and null or
		/// any other type gives false. GetHashCode returns that same Index, so it agrees with this
		/// test.
		/// </summary>
		public override bool Equals(object obj) {
			ParagraphProperties paragraphProperties = obj as ParagraphProperties;
			if (Object.ReferenceEquals(paragraphProperties, null))
				return false;
			return Index == paragraphProperties.Index;
		}
		public override int GetHashCode() {
			return Index;
		}
		internal virtual void Merge(ParagraphProperties paragraphProperties) {
			throw new Exception("The method or operation is not implemented.");
		}
	}
	#endregion
}
