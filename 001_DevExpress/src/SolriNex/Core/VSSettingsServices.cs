/*
 * A settings service that exposes the host Visual Studio's editor settings to the rest of the
 * program and keeps part of them cached. These settings include font and color settings, language
 * and view preferences, the startup option and the VB PrettyListing option. InitializeService
 * loads the Text Editor and Output Window font and color categories from storage and subscribes to
 * the load and unload events. Once ZenmeRixLoaded fires, it creates a TextManagerEventSink whose
 * preference callbacks flow into HandleLangPrefChange and HandleFontColorPrefChange. Those
 * handlers invalidate categories, reset the cached font and font handles, and raise EventNexus
 * events, including one after-change event posted to the current SynchronizationContext. The
 * shared state is m_Changed, the font handles, m_Font and the lazily created category collection;
 * on unloading, changed categories are written back to storage.
 */
using System;
using System.IO;
using System.Drawing;
using System.Diagnostics;
using System.Windows.Forms;
using System.Collections;
using System.ComponentModel;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio;
using Microsoft.VisualStudio.OLE.Interop;
using Microsoft.VisualStudio.Shell.Interop;
using Microsoft.VisualStudio.OLE.Interop;
using Microsoft.VisualStudio.Shell.Interop;
using Microsoft.VisualStudio.TextManager.Interop;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Common.Timers;
using DevExpress.ZenmeRix.Win32;
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Controls.XtraEditors;
using DevExpress.SolriNex.Interop.EnvDTE;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Interop;
using VisualStudioServices = DevExpress.ZenmeRix.Interop.VisualStudioServices;
using DevExpress.ZenmeRix.Platform;
namespace DevExpress.SolriNex.Core {
	/// <summary>
	/// Implements IVSSettingsService for the parser: InitializeService registers this instance with
	/// ParserServices and FinalizeService unregisters it, so parser code reaches these settings
	/// only while the service is running.
	/// </summary>
	public sealed class VSSettingsServices : Core.Service, DevExpress.SolriNex.StructuralParser.IVSSettingsService {
		/// <summary>
		/// Storage category name given to both cached font and color categories in
		/// InitializeCachedCategory.
		/// </summary>
		const string STR_Core = "Core";
		/// <summary>
		/// Storage page name for the Text Editor category; that category is looked up through
		/// FontAndColorCategories.TextEditor, not by this string.
		/// </summary>
		const string STR_FontsAndColors = "Fonts And Colors";
		/// <summary>
		/// Serves both as the lookup key into FontAndColorCategories and as the storage page name
		/// for that category.
		/// </summary>
		const string STR_OutputWindow = "Output Window";
		/// <summary>
		/// Subscribes to IVsTextManagerEvents2 through a COM connection point for as long as it
		/// lives and forwards only language and font/color preference changes to the owning
		/// service; every other callback just returns S_OK.
		/// </summary>
		class TextManagerEventSink : DisposableObject, IVsTextManagerEvents2 {
			VSSettingsServices m_Service;
			DevExpress.ZenmeRix.Win32.IComConnectionPoint m_TextManagerEventsConnection;
			public TextManagerEventSink(VSSettingsServices service) {
				if (service == null) throw new ArgumentNullException("service");
				m_Service = service;
				// GetConnectionPoint may yield null; then no Advise happens and Dispose has
				// nothing to undo.
				m_TextManagerEventsConnection = DevExpress.ZenmeRix.Win32.ComUtilities.GetConnectionPoint<IVsTextManagerEvents2>(VisualStudioServices.VsTextManager2);
				if (m_TextManagerEventsConnection != null) m_TextManagerEventsConnection.Advise(this);
			}
			protected override void Dispose(bool disposing) {
				if (disposing) {
					// Unadvises only on explicit disposal and nulls the connection afterwards, so
					// a second Dispose does not unadvise again.
					if (m_TextManagerEventsConnection != null) {
						m_TextManagerEventsConnection.Unadvise();
						m_TextManagerEventsConnection = null;
					}
				}
			}
			int IVsTextManagerEvents2.OnRegisterMarkerType(int iMarkerType) { return VSConstants.S_OK; }
			int IVsTextManagerEvents2.OnRegisterView(IVsTextView pView) { return VSConstants.S_OK; }
			int IVsTextManagerEvents2.OnReplaceAllInFilesBegin() { return VSConstants.S_OK; }
			int IVsTextManagerEvents2.OnReplaceAllInFilesEnd() { return VSConstants.S_OK; }
			int IVsTextManagerEvents2.OnUnregisterView(IVsTextView pView) { return VSConstants.S_OK; }
			/// <summary>
			/// Only the first element of each array is read; a null or empty array means that kind
			/// of preference is not part of this notification and is skipped. Language preferences
			/// are handled before color preferences.
			/// </summary>
			int IVsTextManagerEvents2.OnUserPreferencesChanged2(VIEWPREFERENCES2[] pViewPrefs, FRAMEPREFERENCES2[] pFramePrefs, LANGPREFERENCES2[] pLangPrefs, FONTCOLORPREFERENCES2[] pColorPrefs) {
				if (pLangPrefs != null && pLangPrefs.Length > 0) m_Service.HandleLangPrefChange(pLangPrefs[0]);
				if (pColorPrefs != null && pColorPrefs.Length > 0) m_Service.HandleFontColorPrefChange(pColorPrefs[0]);
				return VSConstants.S_OK;
			}
		}
		/// <summary>
		/// Tri-state cache for IsVBInstalled, so the DTE probe runs only while the state is
		/// Undetermined.
		/// </summary>
		enum VBInstallationState : int {
			Undetermined,
			Installed,
			NotInstalled
		}

		/// <summary>
		/// Timer factory set by SetDefaultTimer; while null, CreateTimer builds a WinFormTimer
		/// itself.
		/// </summary>
		ITimer			_Timer;
		/// <summary>
		/// Set by every font/color preference change; ehZenmeRixUnloading writes categories back to
		/// storage only when it is true, then clears it.
		/// </summary>
		bool		m_Changed;
		/// <summary>
		/// Holds earlier PrettyListing values; each Suppress or Engage call pushes one and each
		/// Restore pops one, so nested calls unwind in reverse order.
		/// </summary>
		Stack		m_VBPrettyListingSetting;
		/// <summary>
		/// Editor font built lazily by CalculateFont from the Font getter; nulled whenever the
		/// editor font changes so the next read rebuilds it.
		/// </summary>
		Font		m_Font;
		EnvironmentSettings 	m_EnvironmentSettings;
		TextEditorSettings		m_TextEditorSettings;
		FontAndColorCategories 	m_FontAndColorCategories;
		TextManagerEventSink m_TextManagerSink;
		/// <summary>
		/// Native font handles taken from the text manager's preferences; IntPtr.Zero means not
		/// known yet, which makes RegularFontHandle and BoldFontHandle query the text manager
		/// again.
		/// </summary>
		IntPtr m_RegularViewFont;
		IntPtr m_BoldViewFont;
		/// <summary>
		/// Counts OpenStorage calls not yet matched by CloseStorage; FontsPropogating reports true
		/// while it is above zero.
		/// </summary>
		int m_FontsPropogating;
		VBInstallationState m_VBInstallationState;
		/// <summary>
		/// True only while CloseStorage is inside CloseCategory, so a preference callback raised
		/// during that close does not invalidate the category.
		/// </summary>
		bool m_ClosingFontAndColorStorage;
		/// <summary>
		/// True between posting the after-change callback and its running, so a burst of changes
		/// posts it only once.
		/// </summary>
		bool m_IsPosted;
		internal VSSettingsServices() {
		}
		/// <summary>
		/// The text manager sink is not created here but in ehZenmeRixLoaded. Loading the cached
		/// categories is timed and logged before the event subscriptions are made.
		/// </summary>
		protected internal override void InitializeService(InitializeCause cause) {
			m_Changed = false;
			m_VBPrettyListingSetting = new Stack();
			var stopwatch = DevExpress.ZenmeRix.Win32.HighResolutionTimer.StartNew();
			InitializeCachedCategories();
			stopwatch.Stop();
			DevExpress.SolriNex.Diagnostics.Core.Log.SendMsg(DevExpress.SolriNex.Common.ImageType.TimerHourglass, "Text Editor font and colors loaded in {0}.", stopwatch);
			EventNexus.ZenmeRixLoaded += ehZenmeRixLoaded;
			EventNexus.ZenmeRixUnloading += ehZenmeRixUnloading;
			ParserServices.RegisterVSSettingsService(this);
		}
		/// <summary>
		/// Disposing the sink first unadvises the connection point so preference callbacks stop
		/// before the categories and the PrettyListing stack are dropped. A later read of
		/// FontAndColorCategories creates a fresh, empty collection.
		/// </summary>
		protected internal override void FinalizeService(FinalizeCause cause) {
			if (m_TextManagerSink != null) {
				m_TextManagerSink.Dispose();
				m_TextManagerSink = null;
			}
			m_FontAndColorCategories = null;
			m_VBPrettyListingSetting = null;
			ParserServices.UnregisterVSSettingsService();
			EventNexus.ZenmeRixUnloading -= ehZenmeRixUnloading;
		}
		protected internal override string Name { get { return "VSSettings"; } }
		private void ehZenmeRixLoaded(ZenmeRixLoadedEventArgs ea) {
			// Unsubscribes itself before creating the sink, so the sink is built once even if the
			// event is raised again.
			EventNexus.ZenmeRixLoaded -= ehZenmeRixLoaded;
			m_TextManagerSink = new TextManagerEventSink(this);
		}
		private void ehZenmeRixUnloading(ZenmeRixUnloadingEventArgs ea) {
			// Stores only when a preference change was seen since the last store; either category
			// may be null and is then skipped.
			if (m_Changed) {
				var category = FontAndColorCategories.TextEditor;
				if (category != null)
					category.StoreToStorage(true);
				category = FontAndColorCategories[STR_OutputWindow];
				if (category != null)
					category.StoreToStorage(true);
				m_Changed = false;
			}
		}
		/// <summary>
		/// Text Editor uses the page name STR_FontsAndColors, while Output Window reuses its own
		/// name as its page.
		/// </summary>
		void InitializeCachedCategories() {
			InitializeCachedCategory(FontAndColorCategories.TextEditor, STR_FontsAndColors);
			InitializeCachedCategory(FontAndColorCategories[STR_OutputWindow], STR_OutputWindow);
		}
		/// <summary>
		/// Ignores a null category or an empty page name. It points the category at STR_Core plus
		/// the page; if LoadFromStorage fails, it loads the live settings and stores them with
		/// StoreToStorage(false), so the next start can read them from storage.
		/// </summary>
		void InitializeCachedCategory(FontAndColorCategory category, string storagePageName) {
			if (category != null && !string.IsNullOrEmpty(storagePageName)) {
				category.StorageCategory = STR_Core;
				category.StoragePageName = storagePageName;
				if (!category.LoadFromStorage()) {
					category.Load();
					category.StoreToStorage(false);
				}
			}
		}
		/// <summary>
		/// Returns null on every failure: a missing Properties object or an exception during
		/// lookup. A missing item is logged with a stack trace, but the null from Item is still
		/// returned.
		/// </summary>
		EnvDTE.Property GetVSProperty(string category, string page, string name) {
			try {
				EnvDTE.Properties vsProperties = GetVSProperties(category, page);
				if (vsProperties == null) return null;
				EnvDTE.Property vsProperty = vsProperties.Item(name);
				if (vsProperty == null) {
					DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Could not find property, '{0}', in EnvDTE.Properties object '{1}.{2}'",
						name, category, page);
				}
				return vsProperty;
			}
			catch (Exception exception) {
				DevExpress.SolriNex.Diagnostics.Core.Log.SendException(
					string.Format("Exception occurred while retrieving EnvDTE.Property object '{0}' from EnvDTE.Properties object '{1}.{2}'",
					name, category, page), exception);
				return null;
			}
		}
		/// <summary>
		/// Wraps ApplicationObject.get_Properties: a null result is logged and an exception is
		/// logged and turned into null, so callers only ever check for null.
		/// </summary>
		EnvDTE.Properties GetVSProperties(string category, string page) {
			try {
				EnvDTE.Properties vsProperties = SolriNex.ApplicationObject.get_Properties(category, page);
				if (vsProperties == null) {
					DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Could not find EnvDTE.Properties object '{0}.{1}'", category, page);
				}
				return vsProperties;
			}
			catch (Exception exception) {
				DevExpress.SolriNex.Diagnostics.Core.Log.SendException(
					string.Format("Exception occurred while retrieving EnvDTE.Properties object {0}.{1}", category, page), exception);
				return null;
			}
		}
		/// <summary>
		/// Null covers three cases that callers cannot tell apart: the property is missing, reading
		/// Value threw, or the stored value itself is null.
		/// </summary>
		object GetVSPropertyValue(string category, string page, string name) {
			EnvDTE.Property vsProperty = GetVSProperty(category, page, name);
			if (vsProperty == null) return null;
			try {
				return vsProperty.Value;
			}
			catch (Exception exception) {
				DevExpress.SolriNex.Diagnostics.Core.Log.SendException(
					string.Format("Exception occurred while getting value for EnvDTE.Property '{0}'.", name), exception);
				return null;
			}
		}
		/// <summary>
		/// Does nothing when the property cannot be found, and a failed assignment is only logged,
		/// so callers get no signal of failure.
		/// </summary>
		void SetVSPropertyValue(string category, string page, string name, object value) {
			EnvDTE.Property vsProperty = GetVSProperty(category, page, name);
			if (vsProperty == null) return;
			try {
				vsProperty.Value = value;
			}
			catch (Exception exception) {
				DevExpress.SolriNex.Diagnostics.Core.Log.SendException(
					string.Format("Exception occurred while setting value for EnvDTE.Property '{0}' to '{1}'.", name, value), exception);
			}
		}
		/// <summary>
		/// Builds m_Font from the Text Editor font name, size and charset. If the name is not an
		/// installed family, a known trailing style word is cut off and turned into a FontStyle,
		/// and the trimmed name is used. For example, "Consolas Bold Italic" loses 12 characters to
		/// become "Consolas" with Bold|Italic.
		/// </summary>
		void CalculateFont() {
			string name = FontName;
			bool foundAsIs = false;
			FontFamily[] families = FontFamily.Families;
			FontStyle style = FontStyle.Regular;
			for (int i = 0; i < families.Length; i++) {
				if (families[i].Name == name) {
					foundAsIs = true;
					break;
				}
			}
			if (!foundAsIs) {
				// cut is the suffix length including its leading space, e.g. " Regular" is 8
				// characters; 0 means no known suffix, and the name stays as it is.
				int cut = 0;
				if (name.EndsWith(" Regular")) {
					cut = 8;
				}
				else if (name.EndsWith(" Bold Italic")) {
					cut = 12;
					style = FontStyle.Bold | FontStyle.Italic;
				}
				else if (name.EndsWith(" Bold Oblique")) {
					cut = 13;
					style = FontStyle.Bold | FontStyle.Italic;
				}
				else if (name.EndsWith(" Bold")) {
					cut = 5;
					style = FontStyle.Bold;
				}
				else if (name.EndsWith(" Italic")) {
					cut = 7;
					style = FontStyle.Italic;
				}
				else if (name.EndsWith(" Oblique")) {
					cut = 8;
					style = FontStyle.Italic;
				}
				else if (name.EndsWith(" Book")) {
					cut = 5;
				}
				if (cut > 0)
					name = name.Substring(0, name.Length - cut);
			}
			FontFamily family = null;
			for (int i = 0; i < families.Length; i++) {
				if (families[i].Name == name) {
					family = families[i];
					break;
				}
			}
			// When no family matches, only a warning is logged and the Font is still built below
			// from the possibly trimmed name and the derived style.
			if (family == null) {
				DevExpress.SolriNex.Diagnostics.Core.Log.SendWarning("Could not find font family for " + name);
			}
			else {
				// Runs at most five rounds. For a single style, it walks Bold, Italic, Regular,
				// Strikeout, Underline and back to Bold, stopping at the first style the family
				// reports as available.
				for (int i = 0; i < 5; i++) {
					if (family.IsStyleAvailable(style))
						break;
					switch (style) {
						case FontStyle.Bold: {
								style = FontStyle.Italic;
								break;
							}
						case FontStyle.Italic: {
								style = FontStyle.Regular;
								break;
							}
						case FontStyle.Regular: {
								style = FontStyle.Strikeout;
								break;
							}
						case FontStyle.Strikeout: {
								style = FontStyle.Underline;
								break;
							}
						case FontStyle.Underline: {
								style = FontStyle.Bold;
								break;
							}
					}
				}
			}
			// Size is in points, and the CharSet value is narrowed to the byte that the Font
			// constructor takes as gdiCharSet.
			m_Font = new Font(name, FontSize, style, GraphicsUnit.Point, (byte)FontCharSet);
		}
		/// <summary>
		/// Passing the current handle again does nothing. A non-zero new handle has its family and
		/// point size read and logged; a zero handle just clears the cache without logging.
		/// </summary>
		void SetRegularViewFont(IntPtr newRegularViewFont) {
			if (m_RegularViewFont == newRegularViewFont)
				return;
			if (newRegularViewFont != IntPtr.Zero) {
				string fontFamilyName;
				double fontSize;
				DevExpress.SolriNex.Win32.NativeMethods.GetFontNameAndPointSize(newRegularViewFont, out fontFamilyName, out fontSize);
				DevExpress.SolriNex.Diagnostics.Core.Log.SendMsg("Text Editor font changed to '{0}, {1} pts'.", fontFamilyName, fontSize);
			}
			m_RegularViewFont = newRegularViewFont;
		}
		/// <summary>
		/// Unlike SetRegularViewFont, it does no logging and only replaces the cached handle when
		/// it differs.
		/// </summary>
		void SetBoldViewFont(IntPtr newBoldViewFont) {
			if (m_BoldViewFont == newBoldViewFont)
				return;
			m_BoldViewFont = newBoldViewFont;
		}
		/// <summary>
		/// Nothing is cached here; later GetLanguageSettings calls query the text manager again
		/// rather than reusing these preferences.
		/// </summary>
		void HandleLangPrefChange(LANGPREFERENCES2 langPrefs) {
			EventNexus.OnLanguageOptionsChanged(new LanguageOptionsChangedEventArgs(new LanguageSettings(langPrefs)));
		}
		void HandleFontColorPrefChange(FONTCOLORPREFERENCES2 pColorPrefs) {
			// Marks settings as changed before anything else, so ehZenmeRixUnloading stores
			// categories even when this category GUID is unknown and the method returns early.
			m_Changed = true;
			// pguidFontCategory is a pointer to a GUID, so it is marshaled into a Guid before the
			// category lookup.
			FontAndColorCategory category = FontAndColorCategories[MarshalEx.PtrToStructure<Guid>(pColorPrefs.pguidFontCategory)];
			if (category == null)
				return;
			// Invalidation is skipped while CloseStorage is closing the storage category.
			if (!m_ClosingFontAndColorStorage)
				category.Invalidate();
			// For the Text Editor category only, a change in either handle updates both cached
			// handles and clears m_Font so Font is rebuilt. It then raises
			// InternalEditorFontChanged; color-only changes that keep the same handles skip this
			// block.
			if (category.Name == "Text Editor") {
				if (m_RegularViewFont != (IntPtr)pColorPrefs.hRegularViewFont || m_BoldViewFont != (IntPtr)pColorPrefs.hBoldViewFont) {
					SetRegularViewFont((IntPtr)pColorPrefs.hRegularViewFont);
					SetBoldViewFont((IntPtr)pColorPrefs.hBoldViewFont);
					m_Font = null;
					EventNexus.OnInternalEditorFontChanged(EventArgs.Empty);
				}
			}
			// The after-change event is only posted here, so handlers of FontAndColorPrefsChanged,
			// raised next, run before AfterFontAndColorPrefsChanged arrives from the message loop.
			PostPrefsChanged();
			EventNexus.OnFontAndColorPrefsChanged(EventArgs.Empty);
		}
		/// <summary>
		/// Coalesces calls: while a post is pending, further calls return at once. Without a
		/// SynchronizationContext, nothing is posted and the flag is reset, so
		/// AfterFontAndColorPrefsChanged is not raised in that case.
		/// </summary>
		void PostPrefsChanged() {
			if (m_IsPosted) return;
			m_IsPosted = true;
			var callback = new System.Threading.SendOrPostCallback(state => {
				m_IsPosted = false;
				EventNexus.OnAfterFontAndColorPrefsChanged(EventArgs.Empty);
			});
			var context = System.Threading.SynchronizationContext.Current;
			if (context != null)
				context.Post(callback, null);
			else
				m_IsPosted = false;
		}
		/// <summary>
		/// Calls the VSIP IVsTextManager with a hand-marshaled FONTCOLORPREFERENCES block. A
		/// co-task GUID buffer receives the color service id, the struct is copied to unmanaged
		/// memory, filled by GetUserPreferences and copied back. Both buffers live only within the
		/// using blocks. On a failed HRESULT, an empty struct is returned, so its font handles read
		/// as zero.
		/// </summary>
		FONTCOLORPREFERENCES GetFontColorPreferences() {
			FONTCOLORPREFERENCES m;
			using (var guidPtr = MarshalEx.SmartAllocCoTaskMem<Guid>()) {
				var prefs = new DevExpress.SolriNex.Interop.VSIP.FONTCOLORPREFERENCES();
				prefs.pguidColorService = guidPtr.Value;
				prefs.SetColorService(new Guid("8239BEC4-EE87-11d0-8C98-00C04FC2AB22"));
				using (var smartPrefsPtr = MarshalEx.SmartAllocCoTaskMem<DevExpress.SolriNex.Interop.VSIP.FONTCOLORPREFERENCES>()) {
					// fDeleteOld is false because the block was just allocated and holds no
					// earlier structure to free.
					Marshal.StructureToPtr(prefs, smartPrefsPtr.Value, false);
					var manager = VisualStudioServices.VsTextManager as DevExpress.SolriNex.Interop.VSIP.IVsTextManager;
					int hr = manager.GetUserPreferences(IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, smartPrefsPtr.Value);
					if (HResult.Failed(hr)) {
						DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) return from IVsTextManager.GetUserPreferences().", hr);
						return new FONTCOLORPREFERENCES();
					}
					m = MarshalEx.PtrToStructure<FONTCOLORPREFERENCES>(smartPrefsPtr.Value);
				}
			}
			return m;
		}
		/// <summary>
		/// guidLang has to be set before the call because it selects which language's preferences
		/// get filled in. On failure, a default struct is returned, so values such as the tab size
		/// come back as 0.
		/// </summary>
		LANGPREFERENCES2 GetLangPreferences(Guid languageServiceId) {
			LANGPREFERENCES2[] langPrefs = new LANGPREFERENCES2[1];
			langPrefs[0].guidLang = languageServiceId;
			int hr = VisualStudioServices.VsTextManager2.GetUserPreferences2(null, null, langPrefs, null);
			if (HResult.Failed(hr)) {
				DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) return from IVsTextManager.GetUserPreferences().", hr);
				return new LANGPREFERENCES2();
			}
			return langPrefs[0];
		}
		/// <summary>
		/// Queried on every call; the view-preference properties further down each make a fresh
		/// round trip to the text manager rather than caching.
		/// </summary>
		VIEWPREFERENCES GetViewPreferences() {
			VIEWPREFERENCES[] viewPrefs = new VIEWPREFERENCES[1];
			int hr = VisualStudioServices.VsTextManager.GetUserPreferences(viewPrefs, null, null, null);
			if (HResult.Failed(hr)) {
				DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) return from IVsTextManager.GetUserPreferences().", hr);
				return new VIEWPREFERENCES();
			}
			return viewPrefs[0];
		}
		/// <summary>
		/// Created on first use, and again after FinalizeService has nulled it.
		/// </summary>
		FontAndColorCategories FontAndColorCategories {
			get {
				if (m_FontAndColorCategories == null)
					m_FontAndColorCategories = new FontAndColorCategories();
				return m_FontAndColorCategories;
			}
		}
		/// <summary>
		/// Pairs with OpenStorage. The flag covers only CloseCategory and is reset in finally, so
		/// an exception from the close cannot leave preference invalidation switched off. The
		/// counter is then lowered, and a negative value is logged as an unmatched close.
		/// </summary>
		internal void CloseStorage() {
			m_ClosingFontAndColorStorage = true;
			try {
				VisualStudioServices.VsFontAndColorStorage.CloseCategory();
			}
			finally {
				m_ClosingFontAndColorStorage = false;
			}
			m_FontsPropogating--;
			if (m_FontsPropogating < 0) {
				DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Calls to OpenStorage() must have a matching call to CloseStorage().");
			}
		}
		/// <summary>
		/// Opens the category read-only, with defaults loaded and without automatic colors. The
		/// counter is raised before opening and lowered again on failure, so a null return needs no
		/// CloseStorage, while a non-null return must be followed by exactly one CloseStorage.
		/// </summary>
		internal IVsFontAndColorStorage OpenStorage(Guid categoryId) {
			IVsFontAndColorStorage storage = VisualStudioServices.VsFontAndColorStorage;
			m_FontsPropogating++;
			int hr = storage.OpenCategory(ref categoryId, (uint)(__FCSTORAGEFLAGS.FCSF_READONLY | __FCSTORAGEFLAGS.FCSF_LOADDEFAULTS | __FCSTORAGEFLAGS.FCSF_NOAUTOCOLORS));
			if (HResult.Failed(hr)) {
				DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("Bad HRESULT (0x{0:x8}) return from IVsFontAndColorStorage.OpenCategory({1:b}).", hr, categoryId);
				m_FontsPropogating--;
				return null;
			}
			return storage;
		}
		internal bool FontsPropogating { get { return m_FontsPropogating > 0; } }
		/// <summary>
		/// Clears the cached Font and both handles so the next reads query the text manager again.
		/// It then invalidates the Text Editor category, stores it, and raises
		/// FontAndColorPrefsChanged; InternalEditorFontChanged is not raised here.
		/// </summary>
		public void ReloadEditorFont() {
			m_Font = null;
			SetRegularViewFont(IntPtr.Zero);
			SetBoldViewFont(IntPtr.Zero);
			FontAndColorCategories.TextEditor.Invalidate();
			FontAndColorCategories.TextEditor.StoreToStorage(false);
			EventNexus.OnFontAndColorPrefsChanged(EventArgs.Empty);
		}
		/// <summary>
		/// These forward to VisualStudioManager by casting between the two VisualStudioVersion
		/// enums, a cast that maps by numeric value.
		/// </summary>
		public bool VersionAtLeast(VisualStudioVersion version) {
			return VisualStudioManager.VersionAtLeast((DevExpress.ZenmeRix.Common.VisualStudioVersion)version);
		}
		public bool VersionAtMost(VisualStudioVersion version) {
			return VisualStudioManager.VersionAtMost((DevExpress.ZenmeRix.Common.VisualStudioVersion)version);
		}
		public bool VersionLessThan(VisualStudioVersion version) {
			return VisualStudioManager.VersionLessThan((DevExpress.ZenmeRix.Common.VisualStudioVersion)version);
		}
		public bool VersionGreaterThan(VisualStudioVersion version) {
			return VisualStudioManager.VersionGreaterThan((DevExpress.ZenmeRix.Common.VisualStudioVersion)version);
		}
		public bool VersionIs(VisualStudioVersion version) {
			return VisualStudioManager.VersionIs((DevExpress.ZenmeRix.Common.VisualStudioVersion)version);
		}
		/// <summary>
		/// Formatting is never reported as breaking; each of the other three flags depends only on
		/// the host being VS2010 or later.
		/// </summary>
		public bool HasBreakingFormatting { get { return false; } }
		public bool HasTextChangedEventsQueue { get { return VersionAtLeast(VisualStudioVersion.VS2010); } }
		public bool HasInstantLineChangesCommittedEvent { get { return VersionAtLeast(VisualStudioVersion.VS2010); } }
		public bool HasRestorableLineMarkers { get { return VersionAtLeast(VisualStudioVersion.VS2010); } }
		#region Public Properties/Methods
		public EnvironmentSettings Environment {
			get {
				if (m_EnvironmentSettings == null)
					m_EnvironmentSettings = new EnvironmentSettings();
				return m_EnvironmentSettings;
			}
		}
		public TextEditorSettings TextEditor {
			get {
				if (m_TextEditorSettings == null)
					m_TextEditorSettings = new TextEditorSettings();
				return m_TextEditorSettings;
			}
		}
		/// <summary>
		/// Only a single trailing zero is dropped, e.g. "10.00" becomes "10.0"; an empty string is
		/// returned unchanged.
		/// </summary>
		public string Version {
			get {
				string version = SolriNex.ApplicationObject.Version;
				// If there is a "0" at the end of the string, it should be removed
				if (version.Length > 0 && version[version.Length - 1] == '0')
					version = version.Remove(version.Length - 1, 1);
				return version;
			}
		}
		public VisualStudioVersion VisualStudioVersion {
			get {
				return (VisualStudioVersion)VisualStudioManager.Version;
			}
		}
		/// <summary>
		/// Read through the Plain Text setting on every access, so it follows invalidation of the
		/// Text Editor category.
		/// </summary>
		public Color BackgroundColor {
			get {
				return PlainText.BackgroundColor;
			}
		}
		/// <summary>
		/// These three getters read the Text Editor category on each call; CalculateFont uses all
		/// three to build the cached Font.
		/// </summary>
		public string FontName {
			get {
				return FontAndColorCategories.TextEditor.FontName;
			}
		}
		public float FontSize {
			get {
				return FontAndColorCategories.TextEditor.FontSize;
			}
		}
		public CharSet FontCharSet {
			get {
				return FontAndColorCategories.TextEditor.FontCharSet;
			}
		}
		/// <summary>
		/// Rebuilt only when m_Font was cleared, by a font handle change, ReloadEditorFont or the
		/// first read.
		/// </summary>
		public Font Font {
			get {
				if (m_Font == null) CalculateFont();
				return m_Font;
			}
		}
		/// <summary>
		/// Invalidates on every read so the returned category reflects the current settings rather
		/// than a cached copy.
		/// </summary>
		public FontAndColorCategory EnvironmentFontCategory {
			get {
				FontAndColorCategory category = this.GetFontAndColorCategory("Dialogs and Tool Windows");
				category.Invalidate();
				return category;
			}
		}
		/// <summary>
		/// Fills the handle from the text manager only while it is zero; if that query fails, the
		/// handle stays zero and the query repeats on the next read.
		/// </summary>
		public IntPtr RegularFontHandle {
			get {
				if (m_RegularViewFont == IntPtr.Zero)
					SetRegularViewFont((IntPtr)GetFontColorPreferences().hRegularViewFont);
				return m_RegularViewFont;
			}
		}
		public IntPtr BoldFontHandle {
			get {
				if (m_BoldViewFont == IntPtr.Zero)
					SetBoldViewFont((IntPtr)GetFontColorPreferences().hBoldViewFont);
				return m_BoldViewFont;
			}
		}
		/// <summary>
		/// The view preferences hold these flags as uint values, converted here with UInt32ToBool.
		/// </summary>
		public bool SelectionMarginVisible {
			get {
				return Unmanaged.UInt32ToBool(GetViewPreferences().fSelectionMargin);
			}
		}
		public bool IndicatorMarginVisible {
			get {
				return Unmanaged.UInt32ToBool(GetViewPreferences().fWidgetMargin);
			}
		}
		public bool UndoCaretMovements {
			get {
				return Unmanaged.UInt32ToBool(GetViewPreferences().fUndoCaretMovements);
			}
		}
		public bool OverType {
			get {
				return Unmanaged.UInt32ToBool(GetViewPreferences().fOvertype);
			}
		}
		/// <summary>
		/// These three go through GetLanguageSettings, so each call queries the text manager again;
		/// GetVirtualSize returns the VirtualSpace setting.
		/// </summary>
		public int GetTabSize(Guid languageServiceId) {
			return GetLanguageSettings(languageServiceId).TabSize;
		}
		public bool GetVirtualSize(Guid languageServiceId) {
			return GetLanguageSettings(languageServiceId).VirtualSpace;
		}
		public bool GetWordWrap(Guid languageServiceId) {
			return GetLanguageSettings(languageServiceId).WordWrap;
		}
		/// <summary>
		/// Maps the integer OnStartUp option to AtStartUp. The page is "Startup" from VS2005 on and
		/// "General" before. Code 0 means OpenHomePage from VS2005 on but ShowStartPage before, and
		/// code 5 is accepted only from VS2005 on. Any other value, a non-int or null is logged and
		/// gives Unknown.
		/// </summary>
		public AtStartUp GetAtStartUpValue() {
			string category = "Environment";
			string page = VersionAtLeast(VisualStudioVersion.VS2005) ? "Startup" : "General";
			string name = "OnStartUp";
			object value = GetVSPropertyValue(category, page, name);
			if (value != null && value is int) {
				int code = (int)value;
				switch (code) {
					case 0:
						return VersionAtLeast(VisualStudioVersion.VS2005) ? AtStartUp.OpenHomePage : AtStartUp.ShowStartPage;
					case 1:
						return AtStartUp.LoadLastSolution;
					case 2:
						return AtStartUp.ShowOpenProjectDialog;
					case 3:
						return AtStartUp.ShowNewProjectDialog;
					case 4:
						return AtStartUp.EmptyEnvironment;
					case 5:
						if (VersionAtLeast(VisualStudioVersion.VS2005))
							return AtStartUp.ShowStartPage;
						break;
				}
			}
			DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace(
				"OnStartUp property has invalid value: {0}", value != null ? value : "<NULL>");
			return AtStartUp.Unknown;
		}
		/// <summary>
		/// Inverse of GetAtStartUpValue: ShowStartPage is written as 5 from VS2005 on and 0 before.
		/// OpenHomePage has no code before VS2005 and, like any unmapped value, leaves valueCode at
		/// -1, which is logged, and nothing is written.
		/// </summary>
		public void SetAtStartUpValue(AtStartUp value) {
			int valueCode = -1;
			switch (value) {
				case AtStartUp.ShowStartPage:
					valueCode = VersionAtLeast(VisualStudioVersion.VS2005) ? 5 : 0;
					break;
				case AtStartUp.LoadLastSolution:
					valueCode = 1;
					break;
				case AtStartUp.ShowOpenProjectDialog:
					valueCode = 2;
					break;
				case AtStartUp.ShowNewProjectDialog:
					valueCode = 3;
					break;
				case AtStartUp.EmptyEnvironment:
					valueCode = 4;
					break;
				case AtStartUp.OpenHomePage:
					if (VersionAtLeast(VisualStudioVersion.VS2005)) valueCode = 0;
					break;
			}
			if (valueCode < 0) {
				DevExpress.SolriNex.Diagnostics.Core.Log.SendErrorWithStackTrace("SetAtStartUpValue() called with invalid value: '{0}'", value);
				return;
			}
			string category = "Environment";
			string page = VersionAtLeast(VisualStudioVersion.VS2005) ? "Startup" : "General";
			string name = "OnStartUp";
			SetVSPropertyValue(category, page, name, valueCode);
		}
		/// <summary>
		/// Each call queries the text manager anew; a failed query yields settings built from a
		/// default struct.
		/// </summary>
		internal LanguageSettings GetLanguageSettings(Guid languageServiceId) {
			return new LanguageSettings(GetLangPreferences(languageServiceId));
		}
		/// <summary>
		/// Returns null when the name resolves to Guid.Empty; otherwise it behaves like the Guid
		/// overload.
		/// </summary>
		public LanguageSettings GetLanguageSettings(string languageName) {
			var languageServiceId = SolriNex.Language.GetLanguageServiceId(languageName);
			if (languageServiceId == Guid.Empty)
				return null;
			return new LanguageSettings(GetLangPreferences(languageServiceId));
		}
		/// <summary>
		/// Probes by asking the DTE events for "VBProjectItemsEvents": failure of either call
		/// caches NotInstalled and success caches Installed. An exception is logged and returns
		/// false without caching, so the probe runs again on the next call.
		/// </summary>
		bool IsVBInstalled() {
			if (m_VBInstallationState == VBInstallationState.Undetermined) {
				// Determine if VB is installed or not.
				try {
					DevExpress.SolriNex.Interop.EnvDTE.DTE dte = (DevExpress.SolriNex.Interop.EnvDTE.DTE)SolriNex.ApplicationObject;
					DevExpress.SolriNex.Interop.EnvDTE.Events dteEvents;
					int hr = dte.Events(out dteEvents);
					if (HResult.Failed(hr)) {
						m_VBInstallationState = VBInstallationState.NotInstalled;
						return false;
					}
					object events;
					hr = dteEvents.GetObject("VBProjectItemsEvents", out events);
					if (HResult.Failed(hr)) {
						m_VBInstallationState = VBInstallationState.NotInstalled;
						return false;
					}
					m_VBInstallationState = VBInstallationState.Installed;
					return true;
				}
				catch (Exception x) {
					DevExpress.SolriNex.Diagnostics.Core.Log.SendException("Exception occurred while determining if VB is installed or not.", x);
					return false;
				}
			}
			return m_VBInstallationState == VBInstallationState.Installed ? true : false;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public DevExpress.ZenmeRix.Common.VisualStudioVersion GetVersion() {
			return VisualStudioManager.Version;
		}
		/// <summary>
		/// Returns null when there is no application object, VB is not installed, or the
		/// "Basic-Specific" Text Editor page or the named item cannot be read; exceptions are
		/// logged, not thrown.
		/// </summary>
		public EnvDTE.Property GetVBProperty(string propName) {
			if (SolriNex.ApplicationObject == null) return null;
			if (!IsVBInstalled()) return null;
			EnvDTE.Properties lProperties = null;
			try {
				lProperties = SolriNex.ApplicationObject.get_Properties("TextEditor", "Basic-Specific");
			}
			catch (Exception x) {
				DevExpress.SolriNex.Diagnostics.Core.Log.SendException(@"Exception thrown while trying to access ApplicationObject.get_Properties from GetVBProperty.", x);
			}
			if (lProperties == null) return null;
			EnvDTE.Property lPrettyListingSetting = null;
			try {
				lPrettyListingSetting = lProperties.Item(propName);
			}
			catch (Exception x) {
				DevExpress.SolriNex.Diagnostics.Core.Log.SendException(string.Format("Exception thrown while trying to access lProperties.Item(\"{0}\") from GetVBProperty.", propName), x);
				lPrettyListingSetting = null;
			}
			return lPrettyListingSetting;
		}
		/// <summary>
		/// Saves the current PrettyListing value on the stack before forcing it off, and must be
		/// matched by one RestoreVBPrettyListing. When the property cannot be reached, nothing is
		/// pushed.
		/// </summary>
		public void SuppressVBPrettyListing() {
			EnvDTE.Property PrettyListingProperty = GetVBProperty(@"PrettyListing");
			if (PrettyListingProperty == null) return;
			m_VBPrettyListingSetting.Push(PrettyListingProperty.Value);
			PrettyListingProperty.Value = (bool)false;
		}
		/// <summary>
		/// Forces PrettyListing on, pushing onto the same stack as SuppressVBPrettyListing, so
		/// Suppress and Engage calls nest and each Restore undoes the latest one.
		/// </summary>
		public void EngageVBPrettyListing() {
			EnvDTE.Property PrettyListingProperty = GetVBProperty(@"PrettyListing");
			if (PrettyListingProperty == null) return;
			m_VBPrettyListingSetting.Push(PrettyListingProperty.Value);
			PrettyListingProperty.Value = (bool)true;
		}
		/// <summary>
		/// An empty stack is logged and ignored. If the property cannot be reached, the saved value
		/// stays on the stack; a saved value that is not a bool is popped but not applied.
		/// </summary>
		public void RestoreVBPrettyListing() {
			if (m_VBPrettyListingSetting.Count < 1) {
				DevExpress.SolriNex.Diagnostics.Core.Log.SendError(@"RestoreVBPrettyListing called more times than SuppressVBPrettyListing. These methods are expected be called in matched pairs.");
				return;
			}
			EnvDTE.Property PrettyListingProperty = GetVBProperty(@"PrettyListing");
			if (PrettyListingProperty == null) return;
			object Value = m_VBPrettyListingSetting.Pop();
			if (!(Value is bool)) return;
			PrettyListingProperty.Value = (bool)Value;
		}
		/// <summary>
		/// Checks Contains before indexing, so a null, empty or unknown name gives null.
		/// </summary>
		public FontAndColorCategory GetFontAndColorCategory(string name) {
			if (name == null || name.Length == 0) return null;
			if (!FontAndColorCategories.Contains(name))
				return null;
			return FontAndColorCategories[name];
		}
		public FontAndColorSetting GetFontAndColorSetting(string name) {
			return FontAndColorCategories.TextEditor[name];
		}
		/// <summary>
		/// Null or empty arguments throw. An unknown category returns null; for a name the category
		/// does not hold, the result is whatever the category indexer returns.
		/// </summary>
		public FontAndColorSetting GetFontAndColorSetting(string category, string name) {
			if (category == null) throw new ArgumentNullException("category");
			if (name == null) throw new ArgumentNullException("name");
			if (category.Length == 0) throw new ArgumentException("Category name cannot be an empty string.", "category");
			if (name.Length == 0) throw new ArgumentException("Name cannot be an empty string.", "name");
			FontAndColorCategory categoryObject = FontAndColorCategories[category];
			if (categoryObject == null) return null;
			return categoryObject[name];
		}
		/// <summary>
		/// C#, VB and C++ map to their Text Editor language settings, and any other language gets
		/// DefaultTabSettings. The first TabSettings argument is the negation of InsertTabs.
		/// </summary>
		public DevExpress.SolriNex.StructuralParser.ITabSettings GetTabSettings(ParserLanguageID language) {
			TextEditorLanguageSettings lSettings = null;
			switch (language) {
				case ParserLanguageID.CSharp:
					lSettings = TextEditor.CSharp;
					break;
				case ParserLanguageID.VB:
					lSettings = TextEditor.Basic;
					break;
				case ParserLanguageID.CPP:
					lSettings = TextEditor.CPlusPlus;
					break;
			}
			if (lSettings == null)
				return new DevExpress.SolriNex.StructuralParser.DefaultTabSettings();
			return new DevExpress.SolriNex.StructuralParser.TabSettings(!lSettings.InsertTabs, (int)lSettings.TabSize);
		}
		/// <summary>
		/// Takes the name from XMLTag, whose setting name depends on the host version.
		/// </summary>
		public string GetXMLTagName() {
			return this.XMLTag.Name;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void SetDefaultTimer(ITimer timer) {
			this._Timer = timer;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ITimer CreateTimer(int interval) {
			if (_Timer == null) return new WinFormTimer(interval);
			return _Timer.CreateTimer(interval);
		}
		#endregion
		#region FontAndColorSettings
		/// <summary>
		/// Each property looks up its setting by display name in the Text Editor category on every
		/// read, so results follow any invalidation of that category.
		/// </summary>
		public FontAndColorSetting PlainText { get { return FontAndColorCategories.TextEditor["Plain Text"]; } }
		public FontAndColorSetting SelectedText { get { return FontAndColorCategories.TextEditor["Selected Text"]; } }
		public FontAndColorSetting InactiveSelectedText { get { return FontAndColorCategories.TextEditor["Inactive Selected Text"]; } }
		public FontAndColorSetting IndicatorMargin { get { return FontAndColorCategories.TextEditor["Indicator Margin"]; } }
		public FontAndColorSetting LineNumbers { get { return FontAndColorCategories.TextEditor["Line Numbers"]; } }
		public FontAndColorSetting VisibleWhiteSpace { get { return FontAndColorCategories.TextEditor["Visible White Space"]; } }
		public FontAndColorSetting BraceMatching { get { return FontAndColorCategories.TextEditor["Brace Matching"]; } }
		public FontAndColorSetting Bookmark { get { return FontAndColorCategories.TextEditor["Bookmark"]; } }
		public FontAndColorSetting BreakpointDisabled { get { return FontAndColorCategories.TextEditor["Breakpoint Disabled"]; } }
		public FontAndColorSetting BreakpointError { get { return FontAndColorCategories.TextEditor["Breakpoint Error"]; } }
		public FontAndColorSetting BreakpointWarning { get { return FontAndColorCategories.TextEditor["Breakpoint Warning"]; } }
		public FontAndColorSetting BreakpointEnabled { get { return FontAndColorCategories.TextEditor["Breakpoint Enabled"]; } }
		public FontAndColorSetting CallReturn { get { return FontAndColorCategories.TextEditor["Call Return"]; } }
		public FontAndColorSetting CollapsibleText { get { return FontAndColorCategories.TextEditor["Collapsible Text"]; } }
		public FontAndColorSetting Comment { get { return FontAndColorCategories.TextEditor["Comment"]; } }
		public FontAndColorSetting CompilerError { get { return FontAndColorCategories.TextEditor["Compiler Error"]; } }
		public FontAndColorSetting CSSPropertyName { get { return FontAndColorCategories.TextEditor["CSS Property Name"]; } }
		public FontAndColorSetting CSSPropertyValue { get { return FontAndColorCategories.TextEditor["CSS Property Value"]; } }
		public FontAndColorSetting CSSSelector { get { return FontAndColorCategories.TextEditor["CSS Selector"]; } }
		public FontAndColorSetting CSSStringValue { get { return FontAndColorCategories.TextEditor["CSS String Value"]; } }
		public FontAndColorSetting CSSComment { get { return FontAndColorCategories.TextEditor["CSS Comment"]; } }
		public FontAndColorSetting CSSKeyword { get { return FontAndColorCategories.TextEditor["CSS Keyword"]; } }
		public FontAndColorSetting CurrentListLocation { get { return FontAndColorCategories.TextEditor["Current list location"]; } }
		public FontAndColorSetting CurrentStatement { get { return FontAndColorCategories.TextEditor["Current Statement"]; } }
		public FontAndColorSetting DebuggerDataChanged { get { return FontAndColorCategories.TextEditor["Debugger Data Changed"]; } }
		public FontAndColorSetting DisassemblyFileName { get { return FontAndColorCategories.TextEditor["Disassembly File Name"]; } }
		public FontAndColorSetting DisassemblySource { get { return FontAndColorCategories.TextEditor["Disassembly Source"]; } }
		public FontAndColorSetting DisassemblySymbol { get { return FontAndColorCategories.TextEditor["Disassembly Symbol"]; } }
		public FontAndColorSetting DisassemblyText { get { return FontAndColorCategories.TextEditor["Disassembly Text"]; } }
		public FontAndColorSetting ExcludedCode { get { return FontAndColorCategories.TextEditor["Excluded Code"]; } }
		public FontAndColorSetting FunctionBlockStart { get { return FontAndColorCategories.TextEditor["Function Block Start"]; } }
		/// <summary>
		/// The setting name differs by version: "HTML Attribute Name" before VS2005 and "HTML
		/// Attribute" from VS2005 on.
		/// </summary>
		public FontAndColorSetting HTMLAttributeName {
			get {
				string name = "HTML Attribute";
				if (VersionLessThan(VisualStudioVersion.VS2005))
					name = "HTML Attribute Name";
				return FontAndColorCategories.TextEditor[name];
			}
		}
		public FontAndColorSetting HTMLAttributeValue { get { return FontAndColorCategories.TextEditor["HTML Attribute Value"]; } }
		public FontAndColorSetting HTMLComment { get { return FontAndColorCategories.TextEditor["HTML Comment"]; } }
		public FontAndColorSetting HTMLElementName { get { return FontAndColorCategories.TextEditor["HTML Element Name"]; } }
		public FontAndColorSetting HTMLEntity { get { return FontAndColorCategories.TextEditor["HTML Entity"]; } }
		public FontAndColorSetting HTMLOperator { get { return FontAndColorCategories.TextEditor["HTML Operator"]; } }
		public FontAndColorSetting HTMLServerSideScript { get { return FontAndColorCategories.TextEditor["HTML Server-Side Script"]; } }
		public FontAndColorSetting HTMLString { get { return FontAndColorCategories.TextEditor["HTML String"]; } }
		public FontAndColorSetting HTMLTagDelimiter { get { return FontAndColorCategories.TextEditor["HTML Tag Delimiter"]; } }
		public FontAndColorSetting HTMLTagText { get { return FontAndColorCategories.TextEditor["HTML Tag Text"]; } }
		public FontAndColorSetting Identifier { get { return FontAndColorCategories.TextEditor["Identifier"]; } }
		public FontAndColorSetting Keyword { get { return FontAndColorCategories.TextEditor["Keyword"]; } }
		public FontAndColorSetting MemoryAddress { get { return FontAndColorCategories.TextEditor["Memory Address"]; } }
		public FontAndColorSetting MemoryChanged { get { return FontAndColorCategories.TextEditor["Memory Changed"]; } }
		public FontAndColorSetting MemoryData { get { return FontAndColorCategories.TextEditor["Memory Data"]; } }
		public FontAndColorSetting MemoryUnreadable { get { return FontAndColorCategories.TextEditor["Memory Unreadable"]; } }
		public FontAndColorSetting Number { get { return FontAndColorCategories.TextEditor["Number"]; } }
		public FontAndColorSetting Operator { get { return FontAndColorCategories.TextEditor["Operator"]; } }
		public FontAndColorSetting OtherError { get { return FontAndColorCategories.TextEditor["Other Error"]; } }
		public FontAndColorSetting PreprocessorKeyword { get { return FontAndColorCategories.TextEditor["Preprocessor Keyword"]; } }
		public FontAndColorSetting ReadOnlyRegion { get { return FontAndColorCategories.TextEditor["Read-Only Region"]; } }
		public FontAndColorSetting RegisterData { get { return FontAndColorCategories.TextEditor["Register Data"]; } }
		public FontAndColorSetting RegisterNAT { get { return FontAndColorCategories.TextEditor["Register NAT"]; } }
		public FontAndColorSetting Shortcut { get { return FontAndColorCategories.TextEditor["Shortcut"]; } }
		public FontAndColorSetting SmartEditorError { get { return FontAndColorCategories.TextEditor["Smart Editor Error"]; } }
		public FontAndColorSetting StaleCode { get { return FontAndColorCategories.TextEditor["Stale Code"]; } }
		public FontAndColorSetting String { get { return FontAndColorCategories.TextEditor["String"]; } }
		public FontAndColorSetting UserKeyword { get { return FontAndColorCategories.TextEditor["Use Keyword"]; } }
		public FontAndColorSetting UserTypes { get { return FontAndColorCategories.TextEditor["User Types"]; } }
		public FontAndColorSetting UserTypesDelegates { get { return FontAndColorCategories.TextEditor["User Types (Delegates)"]; } }
		public FontAndColorSetting UserTypesEnums { get { return FontAndColorCategories.TextEditor["User Types (Enums)"]; } }
		public FontAndColorSetting UserTypesInterfaces { get { return FontAndColorCategories.TextEditor["User Types (Interfaces)"]; } }
		public FontAndColorSetting UserTypesValueTypes { get { return FontAndColorCategories.TextEditor["User Types (Value types)"]; } }
		public FontAndColorSetting WizardCode { get { return FontAndColorCategories.TextEditor["Wizard Code"]; } }
		public FontAndColorSetting XMLDocComment { get { return FontAndColorCategories.TextEditor["XML Doc Comment"]; } }
		/// <summary>
		/// The setting name is "XML Doc Tag" from VS2005 on and "XML Tag" before.
		/// </summary>
		public FontAndColorSetting XMLTag {
			get {
				string name = "XML Tag";
				if (VersionAtLeast(VisualStudioVersion.VS2005))
					name = "XML Doc Tag";
				return FontAndColorCategories.TextEditor[name];
			}
		}
		/// <summary>
		/// These overloads cast the ZenmeRix enum to the local enum and call the overloads above,
		/// which cast back again to reach VisualStudioManager.
		/// </summary>
		public bool VersionAtLeast(DevExpress.ZenmeRix.Common.VisualStudioVersion version) {
			return VersionAtLeast((VisualStudioVersion)version);
		}
		public bool VersionAtMost(DevExpress.ZenmeRix.Common.VisualStudioVersion version) {
			return VersionAtMost((VisualStudioVersion)version);
		}
		public bool VersionLessThan(DevExpress.ZenmeRix.Common.VisualStudioVersion version) {
			return VersionLessThan((VisualStudioVersion)version);
		}
		public bool VersionGreaterThan(DevExpress.ZenmeRix.Common.VisualStudioVersion version) {
			return VersionGreaterThan((VisualStudioVersion)version);
		}
		#endregion
	}
}
