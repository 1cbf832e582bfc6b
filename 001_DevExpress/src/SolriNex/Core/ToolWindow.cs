/*
 * Wraps a UserControl type as a Visual Studio tool window. Each ToolWindow reads its GUID, title,
 * optional submenu and image from the type's attributes and resources, and adds a menu button
 * whose click shows the window. The shell window is built lazily on the first Show: a DxToolWindow
 * pane hosts a ToolWindowShim, the plug-in control is docked into it, and then the tab picture,
 * visibility and size are applied. ToolWindowsServices keeps the windows keyed by their "B"-format
 * GUID string. After load it sorts the tool-window menu and reopens the windows saved as visible
 * at the last shutdown, with a separate list per Visual Studio version.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Reflection;
using System.Resources;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Xml.Serialization;
using EnvDTE;
using EnvDTE80;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Diagnostics.ToolWindows;
using DevExpress.SolriNex.Menus;
using DevExpress.ZenmeRix.Interop;
using VisualStudioServices = DevExpress.ZenmeRix.Interop.VisualStudioServices;
using DevExpress.ZenmeRix.Utils;
using DevExpress.SolriNex.Win32;
using Microsoft.VisualStudio;
using Microsoft.VisualStudio.OLE.Interop;
using Microsoft.VisualStudio.Shell;
using Microsoft.VisualStudio.Shell.Interop;
using Microsoft.Win32;

namespace DevExpress.SolriNex.Core {
	/// <summary>
	/// One registered tool window. _VsWindow, _PlugIn and _Frame stay null until the first Show
	/// creates the window; until then only the menu button and metadata exist.
	/// </summary>
	public class ToolWindow : DisposableObject {

		/// <summary>
		/// ShouldSetSize compares the frame's current size with this value to tell whether the
		/// frame is still at the shell's default size.
		/// </summary>
		private static readonly Size DefaultSize = new Size(DEFAULT_VS_WINDOW_WIDTH, DEFAULT_VS_WINDOW_HEIGHT);
		private const int DEFAULT_VS_WINDOW_WIDTH = 200;
		private const int DEFAULT_VS_WINDOW_HEIGHT = 100;

		private System.Guid _Guid;  // The Guid associated with this ToolWindow.
		private TransparentBitmap _Image;  // The image to be used in the explorer bar button.
		private Color _ImageBackColor;  // The background color of the image (assumed to be transparent).
		private IMenuButton _MenuButton; // Menu Button Object
		private string _SubMenu;  // The sub menu where this window should reside.
		private string _Title;  // The friendly menu caption for this tool window.
		private Type _Type;  // The type of this ToolWindow.
		private EnvDTE.Window _VsWindow;  // Visual Studio EnvDTE.Window object for this ToolWindow.
		/// <summary>
		/// Set together with _VsWindow and _Frame by the out parameters of CreateToolWindow in
		/// Show.
		/// </summary>
		private IToolWindowPlugIn _PlugIn;
		private IVsWindowFrame _Frame;

		/// <summary>
		/// Wrap an instance of a UserControl as a ToolWindow.
		/// </summary>
		internal ToolWindow(Type type) {
			if (type == null)
				throw new ArgumentNullException("type");
			// GuidAttribute and TitleAttribute are required, so RetrieveAttribute throws without
			// them; SubMenuAttribute is optional. Any failure is only logged, so the object can be
			// left with an empty GUID and a null title.
			try {
				_Guid = new Guid(((GuidAttribute)RetrieveAttribute(type, typeof(GuidAttribute), false)).Value);
				_Title = ((TitleAttribute)RetrieveAttribute(type, typeof(TitleAttribute), false)).Title;
				SubMenuAttribute subMenu = (SubMenuAttribute)RetrieveAttribute(type, typeof(SubMenuAttribute), true);
				if (subMenu != null)
					_SubMenu = subMenu.Name;
				else
					_SubMenu = string.Empty;
				// Besides returning the image, this sets _ImageBackColor, which AssignBitmap later
				// replaces with the transparent key color.
				_Image = RetrieveImageFromType(type);
				CreateRegistryKey();
			} catch (Exception ex) {
				Log.SendException("Cannot create ToolWindow from System.Type.", ex);
			}
			// Assigned outside the try, so a type-based window is never a proxy, even when reading
			// its metadata failed.
			_Type = type;
		}

		/// <summary>
		/// Proxy constructor: no Type is stored, so IsProxy stays true until SetType is called or
		/// the Type getter demand-loads it.
		/// </summary>
		internal ToolWindow(Guid guid, TransparentBitmap image, string subMenu, string title) {
			if (subMenu == null)
				throw new ArgumentNullException("subMenu");
			if (title == null)
				throw new ArgumentNullException("title");
			_Guid = guid;
			_Image = image ;
			_SubMenu = subMenu;
			_Title = title;
			CreateRegistryKey();
		}
		#region MenusAndToolbars
		private void ehMenuButton_Click(object sender, MenuButtonClickEventArgs e) {
			Show();
		}
		#endregion

		private void CreateRegistryKey() {
			// The key is written only for VS2008 and earlier; "B" formats the GUID in braces, e.g.
			// {xxxxxxxx-xxxx-xxxx-xxxx-xxxxxxxxxxxx}.
			if (SolriNex.VSSettings.VersionAtMost(VisualStudioVersion.VS2008)) {
				CreateRegistryKey(_Guid.ToString("B"), _Title);
			}
		}

		/// <summary>
		/// Builds RegistryRoot\ToolWindows\{guid} under HKLM, e.g. root "R" gives
		/// "R\ToolWindows\{guid}". An existing key is left untouched; otherwise a key is created
		/// whose default value is the GUID, with DontForceCreate set to 1. The
		/// HKEY_LOCAL_MACHINE-prefixed names are used only in log messages.
		/// </summary>
		private void CreateRegistryKey(string guid, string title) {
			if (string.IsNullOrEmpty(guid))
				return;
			if (string.IsNullOrEmpty(guid))
				return;

			string rootKeyPath = Path.Combine(SolriNex.ApplicationObject.RegistryRoot, "ToolWindows");
			string guidKeyPath = Path.Combine(rootKeyPath, guid);
			string rootKeyPathName = Path.Combine("HKEY_LOCAL_MACHINE", rootKeyPath);
			string guidKeyPathName = Path.Combine("HKEY_LOCAL_MACHINE", guidKeyPath);

			// Create the Guid registry key (i.e. HKLM\SOFTWARE\Microsoft\VisualStudio\8.0Exp\ToolWindows\{...guid...})
			try {
				// Read-only probe first. If the key exists there is nothing to write; if it can't
				// be read, the method gives up with a warning rather than attempting a write.
				using (RegistryKey existingKey = Registry.LocalMachine.OpenSubKey(guidKeyPath)) {
					if (existingKey != null)
						return;
				}
			} catch {
				Log.SendWarningWithStackTrace("Could not read from registry key at \"{0}\"", guidKeyPathName);
				return;
			}
			try {
				// Any failure while opening the root for writing or creating the subkey lands in
				// the outer catch, which logs a warning and does not throw.
				using (RegistryKey toolWindowsRootKey = Registry.LocalMachine.OpenSubKey(rootKeyPath, true)) {
					RegistryKey toolWindowKey = null;
					try {
						// Re-checked through the writable handle before CreateSubKey.
						toolWindowKey = toolWindowsRootKey.OpenSubKey(guid, true);
						if (toolWindowKey != null)
							return;
						toolWindowKey = toolWindowsRootKey.CreateSubKey(guid);
						toolWindowKey.SetValue(string.Empty, guid);
						// Don't let VS create this key
						toolWindowKey.SetValue("DontForceCreate", 1);
					} finally {
						// The created subkey is disposed whether SetValue succeeds or throws.
						if (toolWindowKey != null)
							toolWindowKey.Dispose();
					}
				}
			} catch {
				Log.SendStrings(ImageType.Warning, "Could not write to system registry.", "The ZenmeRix requires full registry access for the following keys:", rootKeyPathName, guidKeyPath, string.Empty, "Please check with your administrator to increase your permissions for these registry keys.", string.Empty, "Consequence: The position of ZenmeRix tool window, \"" + title + "\" may not be restored properly.");
			}
		}

		/// <summary>
		/// The tab picture has to come from a file. The image is saved to a temp BMP with its back
		/// color replaced by (0,254,0), loaded through OLE as an IPictureDisp, and handed to the
		/// window. A null picture throws InvalidComObjectException before the temp file is deleted.
		/// </summary>
		private void AssignBitmap(EnvDTE.Window window, TransparentBitmap bmp) {
			string bmpFile = Path.GetTempFileName();
			using (Bitmap m = bmp.ReplaceColor(_ImageBackColor, Color.FromArgb(0, 254, 0))) {
				using (FileStream fs = new FileStream(bmpFile, FileMode.Create)) {
					m.Save(fs, ImageFormat.Bmp);
				}
			}
			stdole.IPictureDisp pict = NativeMethods.OleLoadPictureFile(bmpFile);
			if (pict != null) {
				try {
					// A shell refusal to take the picture is only logged; the temp file is still
					// deleted.
					window.SetTabPicture(pict);
				} catch {
					Log.SendWarning("Could not set tab picture for tool window, \"{0}\"", _Title);
				}
			} else
				throw new InvalidComObjectException(@"IPictureDisp could not be created.");
			File.Delete(bmpFile);
		}

		/// <summary>
		/// Auto-hide and slide frames are never resized. Otherwise a resize is allowed only while
		/// the frame is exactly 200x100. For example, a docked frame at 200x100 takes the control's
		/// size, while one the user left at 300x400 keeps its layout.
		/// </summary>
		private static bool ShouldSetSize(IVsWindowFrame frame, Size size) {
			FrameMode mode = WindowFrameUtils.GetFrameMode(frame);
			if (mode == FrameMode.AutoHide || mode == FrameMode.Slide)
				return false;
			// reset if the vs window size was default (200,100)
			Size curSize = WindowFrameUtils.GetSize(frame);
			return curSize == DefaultSize;
		}

		/// <summary>
		/// Needs a public parameterless constructor. An exception thrown inside it arrives wrapped
		/// in TargetInvocationException; the type name is logged and the exception is rethrown to
		/// Show.
		/// </summary>
		private UserControl CreatePlugInControl(Type type) {
			try {
				return (UserControl)Activator.CreateInstance(type);
			} catch (System.Reflection.TargetInvocationException) { // Unroll the stack trace; this only contains the invocation via Reflection.
				Log.SendError("There was a problem invoking the constructor for \"{0}\", the exception follows.", type.FullName);
				throw;
			}
		}

		/// <summary>
		/// Instantiates a DxToolWindow pane and passes its IVsWindowPane to the shell when the pane
		/// has no ToolClsid. Any frame already found for the GUID is disposed if it is IDisposable.
		/// A new frame is then created with CTW_fInitNew and stored on the pane. Returns null when
		/// the VsUIShell service is unavailable.
		/// </summary>
		private IVsWindowFrame CreateToolWindowFrame(Guid guid, string title, out DxToolWindow shim) {
			int ExistingWindowOK = 0; //ID
			shim = null;
			Type toolWindowType = typeof(DxToolWindow);
			if (toolWindowType == null) {
				throw new ArgumentNullException("toolWindowType");
			}

			if (ExistingWindowOK < 0)
				return null;

			if (!toolWindowType.IsSubclassOf(typeof(ToolWindowPane)))
				return null;
					

			ToolWindowPane window = (ToolWindowPane)Activator.CreateInstance(toolWindowType);
			shim = window as DxToolWindow;

			uint flags = (uint)__VSCREATETOOLWIN.CTW_fInitNew;
			Guid guidNull = Guid.Empty;
			Guid guidTool = window.ToolClsid;
			IVsWindowPane windowPane = null;
			if (guidTool.CompareTo(Guid.Empty)==0)
				windowPane = window.GetIVsWindowPane() as IVsWindowPane;

			Guid realGuid = guid;
			IVsWindowFrame existingFrame;
			var uiShell = VisualStudioServices.VsUIShell;
			if (uiShell == null) {
				return null;
			}

			// Passing 0 as the instance ID creates one window per GUID.
			uiShell.FindToolWindow((uint)ExistingWindowOK, ref realGuid, out existingFrame);
			if (existingFrame != null) {
				var disposable = existingFrame as IDisposable;
				if (disposable != null)
					disposable.Dispose();
			}

			int hr = uiShell.CreateToolWindow(flags, (uint)ExistingWindowOK, windowPane, ref guidTool, ref realGuid, ref guidNull, null,
					title, null, out existingFrame);
			// A failing HRESULT becomes an exception here, which propagates out of
			// CreateToolWindow to Show's catch.
			ErrorHandler.ThrowOnFailure(hr);

			window.Frame = existingFrame;

			return existingFrame;
		}

		/// <summary>
		/// Order matters: the frame first, then its DTE window, then the plug-in control is docked
		/// into the pane's shim. Next, optional setup and the tab picture are applied, the window
		/// is made visible, and it is finally sized.
		/// </summary>
		private void CreateToolWindow(Type type, string title, Guid guid, TransparentBitmap image, out IToolWindowPlugIn plugIn, out EnvDTE.Window window, out IVsWindowFrame frame) {
			DxToolWindow shim;
			frame = CreateToolWindowFrame(guid, title, out shim);
			if (frame == null)
				Log.SendWarning("Could not get IVsWindowFrame for this tool window.");
			window = SolriNex.Windows.GetWindowFromWindowFrame(frame);
			UserControl plugInControl = CreatePlugInControl(type);
			// The control's designed size is captured before it is docked with DockStyle.Fill,
			// which resizes it to its parent.
			int controlWidth = plugInControl.Width;
			int controlHeight = plugInControl.Height;
			ToolWindowShim dockedWindow = shim.GetControl();
			dockedWindow.Controls.Add(plugInControl);
			plugInControl.Dock = DockStyle.Fill;
			plugIn = plugInControl as IToolWindowPlugIn;
			IToolWindowPlugInSetUp setUp = plugInControl as IToolWindowPlugInSetUp;
			bool tabPictureAssigned = false;
			if (setUp != null) {
				// A plug-in implementing IToolWindowPlugInSetUp gets the window and frame first
				// and can set its own tab picture. If it returns false, the resource image is used
				// as a fallback.
				setUp.Initialize(window, frame);
				tabPictureAssigned = setUp.SetTabPicture(window);
			} else
				Log.SendWarning("ToolWindow does not implement IToolWindowPlugInSetUp.");
			if (!tabPictureAssigned && image != null)
				AssignBitmap(window, image);
			window.Visible = true;
			if (ShouldSetSize(frame, new Size(controlWidth, controlHeight))) {
				window.Width = controlWidth;
				window.Height = controlHeight;
			}
		}

		/// <summary>
		/// Takes the palette of a 4bpp indexed bitmap and changes any pure green (0,255,0) entry to
		/// (0,254,0), the same color used elsewhere as the image back color.
		/// </summary>
		private ColorPalette Get16ColorPalette() {
			using (Bitmap bitmap = new Bitmap(0, 0, PixelFormat.Format4bppIndexed)) {
				ColorPalette palette = bitmap.Palette;
				for (int i = 0; i < palette.Entries.Length; i++) {
					if (palette.Entries[i] == Color.FromArgb(0, 255, 0))
						palette.Entries[i] = Color.FromArgb(0, 254, 0);
				}
				return palette;
			}
		}

		/// <summary>
		/// Looks only at attributes declared directly on the type (inherit false) and requires
		/// exactly one. Zero or several throw InvalidOperationException when required; otherwise
		/// they return null.
		/// </summary>
		private object RetrieveAttribute(Type type, Type attributeType, bool optional) {
			object[] attributes;
			attributes = type.GetCustomAttributes(attributeType, false);
			if (attributes == null || attributes.Length != 1) {
				if (!optional)
					throw new InvalidOperationException(string.Format("{0} does not have a {1}.", type.FullName, attributeType.FullName));
				return null;
			}
			return attributes[0];
		}

		/// <summary>
		/// Reads "$this.ImageBackColor" and "$this.Image" from the type's resources, defaulting the
		/// back color to (0,254,0). With no image, a 16x16 bitmap filled entirely with that back
		/// color is used, so the whole glyph is background.
		/// </summary>
		private TransparentBitmap RetrieveImageFromType(Type type) {
			ResourceManager manager = new ResourceManager(type);
			object objBackColor = manager.GetObject("$this.ImageBackColor");
			if (objBackColor != null)
				_ImageBackColor = (Color)objBackColor;
			else
				_ImageBackColor = Color.FromArgb(0, 254, 0);
			Bitmap image = manager.GetObject("$this.Image") as Bitmap;
			if (image == null) {
				image = new Bitmap(16, 16);
				_ImageBackColor = Color.FromArgb(0, 254, 0);
				using (Graphics g = Graphics.FromImage(image)) {
					Brush b = new SolidBrush(_ImageBackColor);
					g.FillRectangle(b, 0, 0, 16, 16);
					b.Dispose();
				}
			}
			return new TransparentBitmap(image, _ImageBackColor);
		}

		#region DisposableObject Overrides
		/// <summary>
		/// Only on explicit disposal: the plug-in is disposed and then told FinalizePlugIn. Next,
		/// the menu button is removed from its menu. Last, the shell window is closed without
		/// saving, and fields are cleared so a second Dispose skips these steps.
		/// </summary>
		protected override void Dispose(bool disposing) {
			if (disposing) {
				if (_PlugIn != null) {
					if (_PlugIn is IDisposable)
						(_PlugIn as IDisposable).Dispose();
					_PlugIn.FinalizePlugIn();
				}
				if (_MenuButton != null) {
					_MenuButton.Delete();
					_MenuButton = null;
				}
				if (_VsWindow != null) {
					_VsWindow.Close(EnvDTE.vsSaveChanges.vsSaveChangesNo);
					_VsWindow = null;
				}
			}
		}
		#endregion
		/// <summary>
		/// An empty or null _SubMenu places the button directly in the container. Otherwise a popup
		/// is looked up by caption and created when missing, so windows sharing a submenu share one
		/// popup. The glyph is set only for a non-empty, valid image.
		/// </summary>
		internal void CreateMenuButton(IMenuContainer container) {
			if (container == null)
				throw new ArgumentNullException("container");

			if (_SubMenu != null && _SubMenu != string.Empty) {
				IMenuPopup popup = container.Find(ControlType.Popup, _SubMenu) as IMenuPopup;
				if (popup == null) {
					popup = container.AddPopup();
					popup.Caption = _SubMenu;
					popup.Tag = _SubMenu;
				}
				container = popup;
			}
			_MenuButton = container.AddButton();
			_MenuButton.Caption = _Title;
			if (_Image != null && !_Image.IsEmptyBitmap && _Image.IsValidBitmap) {
				_MenuButton.Style = ButtonStyle.TextAndGlyph;
				_MenuButton.SetFace(_Image.Bitmap, _Image.MaskBitmap);
			}
			_MenuButton.Click += new MenuButtonClickEventHandler(ehMenuButton_Click);
		}

		internal bool IsProxy() {
			return _Type == null;
		}

		internal void SetType(Type type) {
			_Type = type;
		}

		internal IVsWindowFrame Frame { get { return _Frame; } }
		
		#region Public Methods (and one Property)
		public void Hide() {
			if (_VsWindow != null)
				_VsWindow.Visible = false;
		}
		/// <summary>
		/// Three cases: not yet created, so build it; created but hidden, so show it; already
		/// visible, so activate it. Exceptions are logged, not rethrown. The finally block always
		/// closes the log group and resumes the idle timer.
		/// </summary>
		public void Show() {
			SolriNex.DisableIdleTimer();
			Log.BeginUpdate();
			Log.Enter(ImageType.Search, "Show: \"{0}\"", _Title);
			try {
				// Reading the Type property here is what triggers demand loading for a proxy.
				if (_VsWindow == null)
					CreateToolWindow(Type, _Title, _Guid, _Image, out _PlugIn, out _VsWindow, out _Frame);
				else if (!_VsWindow.Visible)
					_VsWindow.Visible = true;
				else
					_VsWindow.Activate();
			} catch(Exception ex) {
				Log.SendException(ex);
			} finally {
				Log.Exit();
				Log.EndUpdate();
				SolriNex.ResumeIdleTimer();
			}
		}
		#endregion

		#region Public Properties
		public System.Guid Guid {
			get { return _Guid; }
		}
		public TransparentBitmap Image {
			get { return _Image; }
		}
		public IMenuButton MenuButton {
			get { return _MenuButton; }
		}
		public IToolWindowPlugIn PlugIn {
			get { return _PlugIn; }
		}
		/// <summary>
		/// Null until Show has created the plug-in.
		/// </summary>
		public UserControl PlugInControl {
			get {
				if (_PlugIn == null)
					return null;
				return _PlugIn.PlugInControl;
			}
		}
		public string SubMenu {
			get { return _SubMenu; }
		}
		public string Title {
			get { return _Title; }
		}
		/// <summary>
		/// For a proxy, asks the loader engine to demand-load by the "B"-format GUID. If _Type is
		/// still null afterwards, because SetType was not called, DemandLoadException is thrown.
		/// </summary>
		public Type Type {
			get {
				if (IsProxy()) {
					SolriNex.LoaderEngine.Demand(DemandType.ToolWindow, _Guid.ToString("B"));
					if (_Type == null)
						throw new DemandLoadException(string.Format("Demand-loaded ToolWindow '{0}' not set on package load.", _Guid.ToString()));
				}
				return _Type;
			}
		}
		/// <summary>
		/// Reports false before the window exists; setting it routes through Show or Hide, so
		/// setting true can create the window.
		/// </summary>
		public bool Visible {
			get {
				if (_VsWindow == null)
					return false;
				return _VsWindow.Visible;
			}
			set {
				if (value)
					Show();
				else
					Hide();
			}
		}
		public EnvDTE.Window Window {
			get {
				return _VsWindow;
			}
		}
		#endregion
	}

	public sealed class ToolWindowsServices : Service, IEnumerable<ToolWindow>, IEnumerable {
		internal static bool LogToolWindowInfo;

		/// <summary>
		/// Keys are guid.ToString("B"); every lookup below converts to that format before
		/// searching.
		/// </summary>
		private Dictionary<string, ToolWindow> _ToolWindows;
		private bool _LoadingAtStartUp;

		protected internal override void InitializeService(InitializeCause cause) {
			_ToolWindows = new Dictionary<string, ToolWindow>();
			// Subscribes to load and shutdown, so saved windows are reopened after load and the
			// visible set is saved when shutdown begins.
			_LoadingAtStartUp = cause == InitializeCause.Load;
			EventNexus.ZenmeRixLoaded += ehZenmeRixLoaded;
			EventNexus.BeginShutdown += ehBeginShutdown;
		}

		/// <summary>
		/// Unsubscribes first, then disposes every window, which closes its shell window and
		/// deletes its menu button.
		/// </summary>
		protected internal override void FinalizeService(FinalizeCause cause) {
			EventNexus.ZenmeRixLoaded -= ehZenmeRixLoaded;
			EventNexus.BeginShutdown -= ehBeginShutdown;
			foreach (ToolWindow item in _ToolWindows.Values) {
				item.Dispose();
			}
			_ToolWindows = null;
		}

		protected internal override string Name {
			get { return "ToolWindows"; }
		}

		private DecoupledStorage GetStorage() {
			return SolriNex.Options.GetStorage("ToolWindows Service");
		}

		private void ehBeginShutdown() {
			StoreStartUpWindows();
		}

		private void ehZenmeRixLoaded(ZenmeRixLoadedEventArgs ea) {
			// Sorting runs before the saved windows are shown, once all registrations have added
			// their buttons.
			SortMenus();
			ShowStartUpWindows();
		}

		private static bool IsVisible(KeyValuePair<string, ToolWindow> pair) {
			return pair.Value.Visible;
		}

		/// <summary>
		/// Keys of windows whose Visible is true; windows never created report false and are not
		/// saved.
		/// </summary>
		private List<string> GetVisibleWindowsIds() {
			return DictionaryUtils.FindAllKeys(_ToolWindows, IsVisible);
		}

		private IEnumerable<string> LoadStartUpWindows() {
			using (DecoupledStorage storage = GetStorage()) {
				// The section name includes the VS version, so each version keeps its own list of
				// visible windows.
				return storage.ReadStrings(string.Format("ToolWindows_{0}", SolriNex.VSSettings.VisualStudioVersion), "Visible");
			}
		}

		private void ShowStartUpWindows() {
			foreach (string item in LoadStartUpWindows()) {
				ToolWindow window;
				// Saved IDs with no registered window are skipped silently.
				if (_ToolWindows.TryGetValue(item, out window))
					window.Show();
			}
		}

		private void StoreStartUpWindows() {
			using (DecoupledStorage storage = GetStorage()) {
				storage.WriteStrings(string.Format("ToolWindows_{0}", SolriNex.VSSettings.VisualStudioVersion), "Visible", GetVisibleWindowsIds().ToArray());
			}
		}

		/// <summary>
		/// Buttons sort before every other control type, then by caption with string.Compare. For
		/// example, button "Zeta" precedes popup "Alpha", and popup "Alpha" precedes popup "Beta".
		/// </summary>
		private static int CompareMenuControls(IMenuControl x, IMenuControl y) {
			int xType = x.Type == ControlType.Button ? 0 : 1;
			int yType = y.Type == ControlType.Button ? 0 : 1;
			if (xType < yType)
				return -1;
			if (xType > yType)
				return 1;
			return string.Compare(x.Caption, y.Caption);
		}

		/// <summary>
		/// Sorts a copy without nulls, then moves items to index 0 from last to first, so the menu
		/// ends in sorted order. For example, sorted [A,B,C]: C moves first, then B, then A, giving
		/// A,B,C.
		/// </summary>
		private void SortMenu(IMenuPopup menu) {
			List<IMenuControl> controls = new List<IMenuControl>(menu);
			controls.RemoveAll(Predicates.IsNull);
			controls.Sort(CompareMenuControls);

			for (int i = controls.Count - 1; i >= 0; i--)
				controls[i].MoveTo(0);
		}

		private void SortMenus() {
			try {
				// Sorts the top level, then each submenu, then marks the first popup with
				// BeginGroup. Because buttons sort first, the separator falls between the buttons
				// and the submenus.
				IMenuPopup toolWindowMenu = SolriNex.Menus.ToolWindows;
				if (toolWindowMenu == null)
					return;
				SortMenu(toolWindowMenu);
				for (int i = toolWindowMenu.Count - 1; i >= 0; i--) {
					IMenuPopup menu = toolWindowMenu[i] as IMenuPopup;
					if (menu != null)
						SortMenu(menu);
				}
				for (int i = 0; i < toolWindowMenu.Count; i++) {
					if ((toolWindowMenu[i] != null) && (toolWindowMenu[i].Type == ControlType.Popup)) {
						toolWindowMenu[i].BeginGroup = true;
						break;
					}
				}
			} catch (Exception ex) {
				Log.SendException(ex);
			}
		}

		/// <summary>
		/// The key must already be in "B" format; other string formats of the same GUID are not
		/// found.
		/// </summary>
		private ToolWindow GetToolWindow(string guid) {
			ToolWindow toolWindow;
			if (!_ToolWindows.TryGetValue(guid, out toolWindow))
				return null;
			return toolWindow;
		}

		#region Public Methods - but hidden, since this will be wrapped...
		[EditorBrowsable(EditorBrowsableState.Never)]
		public IToolWindowPlugIn GetPlugIn(string guid) {
			ToolWindow toolWindow = GetToolWindow(guid);
			if (toolWindow == null)
				return null;
			return toolWindow.PlugIn;
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public IToolWindowPlugIn GetPlugIn(System.Guid guid) {
			return GetPlugIn(guid.ToString("B"));
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public IToolWindowPlugIn GetPlugIn(System.Type type) {
			if (type == null)
				throw new ArgumentNullException("type");
			// Type.GUID returns the type's GuidAttribute value when present, matching the GUID
			// ToolWindow reads from that attribute.
			return GetPlugIn(type.GUID);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public IToolWindowPlugIn GetPlugIn<T>() where T : UserControl, IToolWindowPlugIn {
			return GetPlugIn(typeof(T).GUID);
		}

		public UserControl GetPlugInControl(string guid) {
			ToolWindow toolWindow = GetToolWindow(guid);
			if (toolWindow == null)
				return null;
			return toolWindow.PlugInControl;
		}
		public UserControl GetPlugInControl(System.Guid guid) {
			return GetPlugInControl(guid.ToString("B"));
		}
		public UserControl GetPlugInControl(System.Type type) {
			if (type == null)
				throw new ArgumentNullException("type");
			return GetPlugInControl(type.GUID);
		}
		public UserControl GetPlugInControl<T>() where T : UserControl, IToolWindowPlugIn {
			return GetPlugInControl(typeof(T).GUID) as T;
		}

		/// <summary>
		/// Returns the DTE window, or null when the GUID is unregistered; the window is also null
		/// if it has never been shown.
		/// </summary>
		public EnvDTE.Window Hide(string guid) {
			ToolWindow toolWindow = GetToolWindow(guid);
			if (toolWindow == null)
				return null;
			toolWindow.Hide();
			return toolWindow.Window;
		}
		public EnvDTE.Window Hide(System.Guid guid) {
			return Hide(guid.ToString("B"));
		}
		public EnvDTE.Window Hide(System.Type type) {
			return Hide(type.GUID);
		}
		public EnvDTE.Window Hide<T>() where T : UserControl, IToolWindowPlugIn {
			return Hide(typeof(T).GUID);
		}

		/// <summary>
		/// Can create the window. Still returns null if creation failed, since Show only logs
		/// errors.
		/// </summary>
		public EnvDTE.Window Show(string guid) {
			ToolWindow toolWindow = GetToolWindow(guid);
			if (toolWindow == null)
				return null;
			toolWindow.Show();
			return toolWindow.Window;
		}
		public EnvDTE.Window Show(System.Guid guid) {
			return Show(guid.ToString("B"));
		}
		public EnvDTE.Window Show(System.Type type) {
			return Show(type.GUID);
		}
		public EnvDTE.Window Show<T>() where T : UserControl, IToolWindowPlugIn {
			return Show(typeof(T).GUID);
		}
		#endregion

		/// <summary>
		/// A new GUID creates a ToolWindow, adds it with a menu button when the ToolWindows menu
		/// exists, and registers it with the loader engine. A GUID already held by a proxy gets its
		/// real type; any other duplicate only logs a warning.
		/// </summary>
		internal void Register(Type type) {
			Guid guid = type.GUID;
			ToolWindow toolWindow = this[guid];
			if (toolWindow == null) {
				toolWindow = new ToolWindow(type);
				_ToolWindows.Add(guid.ToString("B"), toolWindow);
				if (SolriNex.Menus.ToolWindows != null)
					toolWindow.CreateMenuButton(SolriNex.Menus.ToolWindows);
				SolriNex.LoaderEngine.RegisterToolWindow(toolWindow);
			} else {
				if (toolWindow.IsProxy())
					toolWindow.SetType(type);
				else
					Log.SendWarning("ToolWindow \"{0:B}\" already registered.", guid);
			}
		}
		/// <summary>
		/// Proxy registration: the window gets a menu button but no loader-engine registration. Its
		/// type arrives later through Register(Type) or demand loading.
		/// </summary>
		internal void Register(Guid guid, TransparentBitmap image, string subMenu, string title) {
			ToolWindow toolWindow = this[guid];
			if (toolWindow == null) {
				toolWindow = new ToolWindow(guid, image, subMenu, title);
				_ToolWindows.Add(guid.ToString("B"), toolWindow);
				if(SolriNex.Menus.ToolWindows != null)
					toolWindow.CreateMenuButton(SolriNex.Menus.ToolWindows);
			} else
				Log.SendWarning("ToolWindow \"{0:B}\" already registered.", guid);
		}

		#region Indexers
		/// <summary>
		/// Returns null for unknown GUIDs instead of throwing.
		/// </summary>
		public ToolWindow this[System.Guid guid] {
			get {
				ToolWindow toolWindow;
				if (!_ToolWindows.TryGetValue(guid.ToString("B"), out toolWindow))
					return null;
				return toolWindow;
			}
		}
		public ToolWindow this[System.Type type] {
			get {
				if (type == null)
					throw new ArgumentNullException("type");
				ToolWindow toolWindow;
				if (!_ToolWindows.TryGetValue(type.GUID.ToString("B"), out toolWindow))
					return null;
				return toolWindow;
			}
		}
		#endregion

		#region Collection
		#region IEnumerable<ToolWindow> Members
		/// <summary>
		/// Both enumerators walk the dictionary values, so iteration order follows the dictionary,
		/// not the menu.
		/// </summary>
		IEnumerator<ToolWindow> IEnumerable<ToolWindow>.GetEnumerator() {
			return _ToolWindows.Values.GetEnumerator();
		}
		public IEnumerator GetEnumerator() {
			return _ToolWindows.Values.GetEnumerator();
		}
		#endregion
		#endregion
	}

	/// <summary>
	/// Shell pane that hosts a ToolWindowShim; base(null) gives it no service provider. Its Window
	/// property hands the shim to the shell, and CreateToolWindow docks the plug-in control inside
	/// it.
	/// </summary>
	public class DxToolWindow : ToolWindowPane {
		public DxToolWindow() : base(null) {
			this.BitmapResourceID = 300;
			this.BitmapIndex = 0;
			_Control = new ToolWindowShim();
		}

		public ToolWindowShim GetControl()
		{
			return _Control;
		}
		private ToolWindowShim _Control;
		// Return the IWin32Window object of the embedded control.
		public override System.Windows.Forms.IWin32Window Window {
			get {
				return (IWin32Window) _Control;
			}
		}
	}
}
