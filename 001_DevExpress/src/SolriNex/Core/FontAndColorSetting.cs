/*
 * Wraps one Visual Studio font-and-color item and turns its raw Win32 color and font-flag words
 * into System.Drawing colors and a bold flag when they are read. An item built from enumeration
 * data starts out invalid. Its first color read opens the category's storage, fetches the colors
 * through LoadData and then hands the item back to its category to store. Invalidate starts that
 * cycle again. Items can also be restored from and saved to a DecoupledStorage under their name,
 * or built directly from colors. Color words carry marker bits that InterpretColor checks in turn,
 * so a color may come from a fixed palette, the system palette or another item in the same
 * category.
 */
namespace DevExpress.SolriNex.Core {
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using Microsoft.VisualStudio.TextManager.Interop;
	using Microsoft.VisualStudio.Shell.Interop;
#pragma warning disable 612
	public class FontAndColorSetting {
		/// <summary>
		/// These marker constants say how a stored color word is to be read. COLOR_MASK keeps the
		/// low 24 bits, which hold either an RGB value or an index, depending on the marker.
		/// </summary>
		private const int INDEXED_COLOR      = 0x01000000;
		private const int SYSTEM_COLOR       = 0x10000000;
		private const int TRACKS_FOREGROUND  = 0x04000000;
		private const int TRACKS_BACKGROUND  = 0x08000000;
		private const int COLOR_MASK         = 0x00ffffff;
		/// <summary>
		/// These are the key names used under the setting's name in DecoupledStorage. LoadFrom and
		/// StoreTo must use the same keys, so renaming one orphans any value saved earlier.
		/// </summary>
		private const string STR_LocalName = "LocalName";
		private const string STR_Description = "Description";
		private const string STR_AutoBackground = "AutoBackground";
		private const string STR_AutoForeground = "AutoForeground";
		private const string STR_MarkerVisualStyle = "MarkerVisualStyle";
		private const string STR_LineStyle = "LineStyle";
		private const string STR_Flags = "Flags";
		private const string STR_Background = "Background";
		private const string STR_Foreground = "Foreground";
		private const string STR_FontFlags = "FontFlags";
		private const string STR_Invalid = "Invalid";
		/// <summary>
		/// True while the color and font-flag words have not been fetched from storage; every
		/// refreshing getter checks it first.
		/// </summary>
		private bool _Invalid;
		private FontAndColorCategory _Category;
		private string _Name;
		private string _LocalName;
		private string _Description;
		private uint _AutoBackground;
		private uint _AutoForeground;
		private MARKERVISUAL _MarkerVisualStyle;
		private LINESTYLE _LineStyle;
		private __FCITEMFLAGS _Flags;
		private uint _Background;
		private uint _Foreground;
		private uint _FontFlags;
		/// <summary>
		/// Copies the item's names, auto colors, marker style, line style and flags, but not its
		/// current colors or font flags. Marking the item invalid makes the first color or
		/// font-flags read load those from storage.
		/// </summary>
		internal FontAndColorSetting(FontAndColorCategory category, AllColorableItemInfo info) {
			if(category == null)
				throw new ArgumentNullException("category");
			_Category = category;
			_Name = info.bstrName;
			_LocalName = info.bstrLocalizedName;
			_Description = info.bstrDescription;
			_AutoBackground = (uint)info.crAutoBackground;
			_AutoForeground = (uint)info.crAutoForeground;
			_MarkerVisualStyle = (MARKERVISUAL)info.dwMarkerVisualStyle;
			_LineStyle = info.eLineStyle;
			_Flags = (__FCITEMFLAGS)info.fFlags;
			_Invalid = true;
		}

		/// <param name="foreground">Foreground <see cref="Color"></see></param>
		internal FontAndColorSetting(string name, System.Drawing.Color foreground, System.Drawing.Color background) :
			this(name, foreground, background, false) {
		}

		/// <param name="foreground">Foreground <see cref="Color"></see></param>
		internal FontAndColorSetting(string name, System.Drawing.Color foreground, System.Drawing.Color background, bool bold) {
			// Builds a detached item with no category, for fixed colors. With _Invalid false the
			// getters use the packed values as they are until Invalidate is called. ToWin32 packs
			// a color as 0x00BBGGRR, so Color.Red becomes 0x000000FF. Bold stores 1 in the font
			// flags; otherwise they are 0.
			_Category = null;
			_Name = name;
			_LocalName = string.Empty;
			_Description = string.Empty;
			_AutoBackground = 0;
			_AutoForeground = 0;
			_MarkerVisualStyle = 0;
			_LineStyle = 0;
			_Flags = 0;
			_Foreground = (uint)ColorTranslator.ToWin32(foreground);
			_Background = (uint)ColorTranslator.ToWin32(background);
			_FontFlags = bold ? (uint)1 : 0;
			_Invalid = false;
		}
		internal FontAndColorSetting(FontAndColorCategory category, string name, DecoupledStorage storage) {
			if(string.IsNullOrEmpty(name))
				throw new ArgumentException("name is null or empty.", "name");
			if(storage == null)
				throw new ArgumentNullException("storage", "storage is null.");
			if(category == null)
				throw new ArgumentNullException("category", "category is null.");

			// All other fields, including the invalid flag, come from the stored values. The name
			// must be set before LoadFrom because it is the section every key is read under.
			_Category = category;
			_Name = name;
			LoadFrom(storage);
		}
		/// <summary>
		/// Resolves a palette index to a Color. The user-text entries follow the current plain-text
		/// setting, and the system entries follow SystemColors at call time. The rest are fixed
		/// colors, and an unknown index gives Color.Empty.
		/// </summary>
		private Color GetIndexedColor(COLORINDEX index) {
			switch(index) {
				case COLORINDEX.CI_USERTEXT_FG:        return SolriNex.VSSettings.PlainText.ForegroundColor;
				case COLORINDEX.CI_USERTEXT_BK:        return SolriNex.VSSettings.PlainText.BackgroundColor;
				case COLORINDEX.CI_BLACK:              return Color.Black;
				case COLORINDEX.CI_WHITE:              return Color.White;
				case COLORINDEX.CI_MAROON:             return Color.Maroon;
				case COLORINDEX.CI_DARKGREEN:          return Color.Green;
				case COLORINDEX.CI_BROWN:              return Color.Olive;
				case COLORINDEX.CI_DARKBLUE:           return Color.Navy;
				case COLORINDEX.CI_PURPLE:             return Color.Purple;
				case COLORINDEX.CI_AQUAMARINE:         return Color.DarkCyan;
				case COLORINDEX.CI_LIGHTGRAY:          return Color.Silver;
				case COLORINDEX.CI_DARKGRAY:           return Color.Gray;
				case COLORINDEX.CI_RED:                return Color.Red;
				case COLORINDEX.CI_GREEN:              return Color.Lime;
				case COLORINDEX.CI_YELLOW:             return Color.Yellow;
				case COLORINDEX.CI_BLUE:               return Color.Blue;
				case COLORINDEX.CI_MAGENTA:            return Color.Magenta;
				case COLORINDEX.CI_CYAN:               return Color.Cyan;
				case COLORINDEX.CI_SYSSEL_FG:          return SystemColors.HighlightText;
				case COLORINDEX.CI_SYSSEL_BK:          return SystemColors.Highlight;
				case COLORINDEX.CI_SYSINACTSEL_FG:     return SystemColors.InactiveCaptionText;
				case COLORINDEX.CI_SYSINACTSEL_BK:     return SystemColors.InactiveCaption;
				case COLORINDEX.CI_SYSWIDGETMGN_BK:    return SystemColors.Control;
				case COLORINDEX.CI_SYSPLAINTEXT_FG:    return SystemColors.WindowText;
				case COLORINDEX.CI_SYSPLAINTEXT_BK:    return SystemColors.Window;
				default: return Color.Empty;
			}
		}
		/// <summary>
		/// Checks the markers in a fixed order: indexed, system, tracks-foreground,
		/// tracks-background. The first match wins, so a word carrying more than one marker is read
		/// by the earliest. With no marker the low 24 bits are a Win32 RGB value, so 0x000000FF
		/// reads as red.
		/// </summary>
		private Color InterpretColor(uint value) {
			if((value & INDEXED_COLOR) == INDEXED_COLOR)
				return GetIndexedColor((COLORINDEX)(value & COLOR_MASK));
			if((value & SYSTEM_COLOR) == SYSTEM_COLOR)
				return ColorTranslator.FromWin32((int)DevExpress.SolriNex.Win32.NativeMethods.GetSysColor((int)(value & COLOR_MASK)));
			if((value & TRACKS_FOREGROUND) == TRACKS_FOREGROUND) {
				// The low bits index another setting in the same category, and that setting's
				// color is used. Reading it may itself trigger a refresh. A missing setting gives
				// Color.Empty.
				FontAndColorSetting setting = this.Category[(int)(value & COLOR_MASK)];
				if(setting == null)
					return Color.Empty;
				else
					return setting.ForegroundColor;
			}
			if((value & TRACKS_BACKGROUND) == TRACKS_BACKGROUND) {
				FontAndColorSetting setting = this.Category[(int)(value & COLOR_MASK)];
				if(setting == null)
					return Color.Empty;
				else
					return setting.BackgroundColor;
			}
			return ColorTranslator.FromWin32((int)(value & COLOR_MASK));
		}
		internal __FCITEMFLAGS Flags {
			get { return _Flags; }
		}
		/// <summary>
		/// Reads one item into a one-element array, as the interop call takes an array. On a failed
		/// HRESULT it logs and leaves _Invalid true, so the next color read retries.
		/// </summary>
		private void LoadData(IVsFontAndColorStorage storage) {
			ColorableItemInfo[] info = new ColorableItemInfo[1];
			int result = storage.GetItem(_Name, info);
			if(!DevExpress.SolriNex.Win32.HRESULT.Succeeded(result)) {
				DevExpress.SolriNex.Diagnostics.Core.Log.SendError(
					"IVsFontAndColorStorage.GetItem returned an error for '{0}': 0x{1}",
					 _Name, result.ToString("x8"));
				return;
			}
			_Background = info[0].crBackground;
			_Foreground = info[0].crForeground;
			_FontFlags = info[0].dwFontFlags;
			_Invalid = false;
		}
		private void RefreshData() {
			// Opens the category's storage by ID; if that fails it logs and returns with the item
			// still invalid. CloseStorage runs in finally, so the storage is closed even if
			// LoadData throws.
			IVsFontAndColorStorage storage = SolriNex.VSSettings.OpenStorage(_Category.ID);
			if(storage == null) {
				DevExpress.SolriNex.Diagnostics.Core.Log.SendError(
					"Could not load font-and-color setting '{0}'", _Name);
				return;
			}
			try {
				LoadData(storage);
			} finally {
				SolriNex.VSSettings.CloseStorage();
			}
		}
		/// <summary>
		/// Returns true whenever a refresh was attempted, whether or not the load succeeded.
		/// </summary>
		internal bool RefreshDataIfNeeded() {
			if(!_Invalid)
				return false;
			RefreshData();
			return true;
		}
		internal void RefreshAndStoreIfNeeded() {
			// The item is handed to its category to store only after a refresh attempt; items with
			// no category are skipped.
			if(RefreshDataIfNeeded() && _Category != null)
				_Category.Store(this);
		}
		/// <summary>
		/// Every key falls back to a default when absent: empty strings, zero for numbers and
		/// enums, and true for Invalid. So an item with no saved Invalid value is fetched again on
		/// first use.
		/// </summary>
		public void LoadFrom(DecoupledStorage storage) {
			_LocalName = storage.ReadString(_Name, STR_LocalName, "");
			_Description = storage.ReadString(_Name, STR_Description, "");
			_AutoBackground = (uint)storage.ReadInt32(_Name, STR_AutoBackground, 0);
			_AutoForeground = (uint)storage.ReadInt32(_Name, STR_AutoForeground, 0);
			_MarkerVisualStyle = storage.ReadEnum<MARKERVISUAL>(_Name, STR_MarkerVisualStyle, 0);
			_LineStyle = storage.ReadEnum<LINESTYLE>(_Name, STR_LineStyle, 0);
			_Flags = storage.ReadEnum<__FCITEMFLAGS>(_Name, STR_Flags, 0);
			_Background = (uint)storage.ReadInt32(_Name, STR_Background, 0);
			_Foreground = (uint)storage.ReadInt32(_Name, STR_Foreground, 0);
			_FontFlags = (uint)storage.ReadInt32(_Name, STR_FontFlags, 0);
			_Invalid = storage.ReadBoolean(_Name, STR_Invalid, true);
			// An item with no local name is treated as loaded, so its stored colors are used
			// without a storage read.
			if(string.IsNullOrEmpty(_LocalName))
				_Invalid = false;
		}
		/// <summary>
		/// Writes the same keys LoadFrom reads. The uint words are cast to int in the default
		/// unchecked context, so values above int.MaxValue are kept as negative ints and read back
		/// bit for bit.
		/// </summary>
		public void StoreTo(DecoupledStorage storage) {
			storage.WriteString(_Name, STR_LocalName, _LocalName);
			storage.WriteString(_Name, STR_Description, _Description);
			storage.WriteInt32(_Name, STR_AutoBackground, (int)_AutoBackground);
			storage.WriteInt32(_Name, STR_AutoForeground, (int)_AutoForeground);
			storage.WriteEnum(_Name, STR_MarkerVisualStyle, _MarkerVisualStyle);
			storage.WriteEnum(_Name, STR_LineStyle, _LineStyle);
			storage.WriteEnum(_Name, STR_Flags, _Flags);
			storage.WriteInt32(_Name, STR_Background, (int)_Background);
			storage.WriteInt32(_Name, STR_Foreground, (int)_Foreground);
			storage.WriteInt32(_Name, STR_FontFlags, (int)_FontFlags);
			storage.WriteBoolean(_Name, STR_Invalid, _Invalid);
		}
		/// <summary>
		/// Only sets the flag; the next color or font-flags read does the reload.
		/// </summary>
		internal void Invalidate() {
			_Invalid = true;
		}
		/// <summary>
		/// Loads from a storage the caller has already opened and will close. On failure, _Invalid
		/// is left as it was.
		/// </summary>
		internal void Load(IVsFontAndColorStorage storage) { LoadData(storage); }
		public FontAndColorCategory Category {
			get { return _Category; }
		}
		public string Name {
			get { return _Name; }
		}
		public string LocalName {
			get { return _LocalName; }
		}
		public string Description {
			get { return _Description; }
		}
		/// <summary>BackgroundColor <see cref="Color"></see></summary>
		public Color BackgroundColor {
			// Refreshes first so an invalid item is loaded before its color word is interpreted.
			get {
				RefreshAndStoreIfNeeded();
				return InterpretColor(_Background);
			}
		}
		/// <summary>ForegroundColor <see cref="Color"></see></summary>
		public Color ForegroundColor {
			get {
				RefreshAndStoreIfNeeded();
				return InterpretColor(_Foreground);
			}
		}
		public bool IsBold {
			get {
				// When this bit of the font flags is set and the category has a plain-text setting
				// other than this one, boldness comes from the plain-text setting. Otherwise
				// FF_BOLD in this item's flags decides. This getter does not refresh, so it sees
				// the last loaded flags.
				if((_FontFlags & 0x80000000) == 0x80000000)
					if(Category.PlainTextSetting != null && Category.PlainTextSetting != this)
						return Category.PlainTextSetting.IsBold;
				return (_FontFlags & (uint)FONTFLAGS.FF_BOLD) == (uint)FONTFLAGS.FF_BOLD;
			}
		}
		/// <summary>
		/// These raw words are returned after a refresh and still carry any marker bits, so
		/// BackgroundColor and ForegroundColor are the getters that resolve them to colors.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Do not use", false)]
		public uint Background {
			get {
				RefreshAndStoreIfNeeded();
				return _Background;
			}
		}
		[Obsolete("Do not use", false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public uint Foreground {
			get {
				RefreshAndStoreIfNeeded();
				return _Foreground;
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		[Obsolete("Do not use", false)]
		public uint FontFlags {
			get {
				RefreshAndStoreIfNeeded();
				return _FontFlags;
			}
		}
		[Obsolete("Do not use", false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool IsStrikethrough {
			// Unlike the raw-word getters, this reads _FontFlags without refreshing.
			get { return (_FontFlags & (uint)FONTFLAGS.FF_STRIKETHROUGH) == (uint)FONTFLAGS.FF_STRIKETHROUGH; }
		}
	}
#pragma warning restore 612
}
