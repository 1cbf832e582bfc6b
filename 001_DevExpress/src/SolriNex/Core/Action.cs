/*
 * Defines a designer-placeable component for one named IDE command. It holds the command's
 * caption, image, menu placement and status flags, registers itself when designer initialization
 * ends, and raises Execute, ShowHelp, QueryStatus, BeforeQueryStatus and CheckAvailability when
 * the host calls in. Every DoExecute overload funnels into the four-argument DoExecute, which
 * sends help requests to DoShowHelp and all other options to OnExecute. CreateMenuButton makes
 * either a Visual Studio command control or a plain button and wires its Click to
 * ehMenuButton_Click. The event-args objects for execute, query status and availability are cached
 * in fields and reused on every call, so handlers should not keep references to them.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using EnvDTE;
using DevExpress.SolriNex.Menus;
using DevExpress.SolriNex.Diagnostics.Commands;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Core.Design;
using TextEditor = DevExpress.SolriNex.Core.Design.TextEditor;
using DevExpress.VisualStudio;
using DevExpress.VisualStudio.Interop;
using EnvDTE80;
using DevExpress.SolriNex.VSCore;
using IOleUIServerServiceProvider = Microsoft.VisualStudio.OLE.Interop.IServiceProvider;
namespace DevExpress.SolriNex.Core {
	[DefaultEvent("Execute")]
	public class Action : Component, ISupportInitialize { // Do not change the name!!!
		/// <summary>
		/// Written only through the Registered property; DeleteMenuButton resets it to false.
		/// </summary>
		private bool _Registered;
		protected string _ActionName = string.Empty;
		private string _ButtonText = string.Empty;
		private string _Description = string.Empty;
		/// <summary>
		/// One-based by the property's description. It is overwritten with the button's real index
		/// when a PositionMenuButton handler places the button.
		/// </summary>
		private int _Position = 1;
		private string _ParentMenu = string.Empty;
		private bool _Supported = true;
		private bool _Enabled = true;
		private bool _RegisterInCR = true;
		private bool _RegisterInVS;
		private bool _RegisterMenuButton = true;
		private bool _Invisible;
		private bool _Latched;
		private bool _Ninched;
		private ParameterCollection _Parameters = new ParameterCollection();
		private TransparentBitmap _Image = new TransparentBitmap();
		private ToolbarAction _ToolbarItem = new ToolbarAction();
		private bool _VisibleToUsers = true;
		private bool _UseFeatureUI = true;
		/// <summary>
		/// The next three fields are created lazily on first use and then refilled on each call, so
		/// one instance is shared by every invocation.
		/// </summary>
		private QueryStatusEventArgs _QueryStatusArgs;
		private ExecuteEventArgs _ExecuteEventArgs;
		private CheckActionAvailabilityEventArgs _AvailabilityEventArgs;
		/// <summary>
		/// The single button this action listens to; its Click is subscribed while it is held here
		/// and unsubscribed before it is replaced or deleted.
		/// </summary>
		private IMenuButton _MenuButton;
		private VsCommonBar _CommonMenu;
		/// <summary>
		/// When true, SetMenuButtonProperties and ShortcutUpdated leave OnAction and ShortcutText
		/// on the button untouched.
		/// </summary>
		private bool _IsVsCommand;
		private string _GroupName = string.Empty;
		#region Constructors
		public Action() {
		}
		/// <summary>
		/// Adding to the container lets the container dispose this component along with the form or
		/// component that owns it.
		/// </summary>
		public Action(IContainer container)
			: this() {
			///
			/// Required for Windows.Forms Class Composition Designer support
			///
			container.Add(this);
		}
		#endregion
		#region ISupportInitialize Members
		void ISupportInitialize.BeginInit() { BeginInit(); }
		/// <summary>
		/// The check uses the assembly returned by Assembly.GetCallingAssembly, that is, the
		/// assembly whose code called this method. If that check fails, only the error is logged:
		/// neither registration nor the overridable EndInit runs.
		/// </summary>
		void ISupportInitialize.EndInit() {
			Assembly callingAssembly = Assembly.GetCallingAssembly();
			if(!CanRegisterAction(callingAssembly)) {
				Log.SendError("{0} action is not allowed to register.", _ActionName);
				return;
			}
			// Actions with an empty name, and instances running in the designer, are never
			// registered with SolriNex. A registration exception is logged, and EndInit still runs
			// afterwards.
			if (!DesignMode && _ActionName != "")
				try {
					SolriNex.Command.Register(this);
				}
				catch (Exception ex) {
					Log.SendException(String.Format("RegisterIfNeeded: Exception raised calling SolriNex.RegisterCommand for the {0} command.", _ActionName), ex);
				}
			EndInit();
		}
		#endregion
		#region Event/Delegate implementations
		/// <summary>
		/// Uses the parameterless DoExecute, so parameter values are cleared and the handlers see
		/// null VarIn and VarOut.
		/// </summary>
		private void ehMenuButton_Click(object sender, MenuButtonClickEventArgs e) {
			DoExecute();
		}
		#endregion
		/// <summary>
		/// Default handling only logs the event and action name. Every caller in this class
		/// swallows the exception after calling this.
		/// </summary>
		protected virtual void HandleException(string aEventName, Exception aException) {
			Log.SendException(string.Format("Exception thrown in a handler for the {0} event. Command: {1}.", aEventName, _ActionName), aException);
		}
		/// <summary>
		/// Overridable gate consulted by EndInit before any registration; the default defers to
		/// ProductManager with this action and its name.
		/// </summary>
		protected virtual bool CanRegisterAction(Assembly callingAssembly) {
			return ProductManager.CanLoadExtension(callingAssembly, this, _ActionName);
		}
		#region Overridables
		protected virtual void BeginInit() { }
		protected virtual void EndInit() { }
		#endregion
		#region Cleanup
		/// <summary>
		/// Click is unhooked before Delete so the removed button no longer calls back into this
		/// disposed action. Unlike DeleteMenuButton, Registered is left unchanged here.
		/// </summary>
		protected override void Dispose(bool disposing) {
			if(disposing) {
				if(_MenuButton != null) {
					_MenuButton.Click -= new MenuButtonClickEventHandler(ehMenuButton_Click);
					_MenuButton.Delete();
					_MenuButton = null;
				}
			}
			base.Dispose(disposing);
		}
		#endregion
		/// <summary>
		/// Each property is compared ordinally and written only when it differs, so unchanged
		/// values are not pushed to the button again. A null button, which happens when a created
		/// control is not an IMenuButton, makes this a no-op.
		/// </summary>
		private void SetMenuButtonProperties(bool isVsCommand) {
			if(_MenuButton == null)
				return;
			if(!String.Equals(_MenuButton.Caption, _ButtonText, StringComparison.Ordinal))
				_MenuButton.Caption = _ButtonText;
			string tag = GetTag();
			if(!String.Equals(_MenuButton.Tag, tag, StringComparison.Ordinal))
				_MenuButton.Tag = tag;
			// The image is applied only when a bitmap exists, is not empty and is valid; otherwise
			// the button's style and face are left as they were.
			if(_Image != null && _Image.Bitmap != null && !_Image.IsEmptyBitmap && _Image.IsValidBitmap) { // Show image
				_MenuButton.Style = ButtonStyle.smsImageAndCaption;
				if(_Image.MaskBitmap == null)
					_MenuButton.SetFace(_Image.Bitmap);
				else
					_MenuButton.SetFace(_Image.Bitmap, _Image.MaskBitmap);
			}
			_IsVsCommand = isVsCommand;
			if(!_IsVsCommand) {
				// For example, ActionName "Foo" gives OnAction "DX.Action.Foo", while GetTag gives
				// "DX.Foo".
				_MenuButton.OnAction = DXAction;
				_MenuButton.ShortcutText = GetShortcutText();
			}
		}
		/// <summary>
		/// Joins the key names returned for this action's name with ", ", so a button shows every
		/// binding at once.
		/// </summary>
		private string GetShortcutText() { return SolriNex.StrUtil.SeparateValues(SolriNex.Key.ActionToKeyNames(_ActionName), ", "); }
		/// <summary>
		/// A null container yields null. With a command, a Visual Studio control is tried first and
		/// a plain button is the fallback; the position argument is not applied to that fallback
		/// here. Without a command, a plain button is made and then placed.
		/// </summary>
		protected internal virtual IMenuButton CreateMenuButton(Command command, IMenuContainer container, int position) {
			if (container == null) return null;
			if (command != null) {
				if (!CreateVsCommandButton(command, container, position))
					CreateButton(container);
				return _MenuButton;
			}
			CreateButton(container);
			// A PositionMenuButton handler takes over placement entirely, and Position is then
			// synchronized from the button's resulting index.
			if (PositionMenuButton != null) {
				PositionMenuButton(new PositionMenuButtonEventArgs(container, _MenuButton));
				_Position = _MenuButton.Index;
			} else
				_MenuButton.MoveTo(position);
			return _MenuButton;
		}
		/// <summary>
		/// Exceptions are logged and swallowed. If AddButton itself throws, _MenuButton keeps
		/// whatever value it had before.
		/// </summary>
		private void CreateButton(IMenuContainer container) {
			try {
				_MenuButton = container.AddButton();
				SetMenuButtonProperties(false);
				_MenuButton.Click += new MenuButtonClickEventHandler(ehMenuButton_Click);
			}
			catch (Exception ex) {
				Log.SendException(ex);
			}
		}
		/// <summary>
		/// The MenuBar is taken from the container itself or, for a popup, from its Bar. Both names
		/// are captured before the call that can fail so the log message can include them. A false
		/// return makes CreateMenuButton fall back to a plain button.
		/// </summary>
		private bool CreateVsCommandButton(Command command, IMenuContainer container, int position) {
			string commandName = String.Empty;
			string barName = String.Empty;
			MenuBar menuBar = container as MenuBar;
			if(menuBar == null && container is IMenuPopup)
				menuBar = (container as IMenuPopup).Bar;
			try {
				commandName = command.Name;
				// If the container is neither a MenuBar nor an IMenuPopup, menuBar is null and
				// this line throws inside the try, so the method reports false.
				barName = menuBar.Name;
				IMenuControl newControl = Manager.Menus.CreateControlForCommand(command, menuBar, position);
				_MenuButton = newControl as IMenuButton;
				SetMenuButtonProperties(true);
			}
			catch(Exception e) {
				string message = string.Format("Can not create control for command: {0}, {1}, {2}", commandName, barName, position);
				Log.SendException(message, e);
				return false;
			}
			return true;
		}
		/// <summary>
		/// OnAction string given to plain buttons, and one of the checks AssignMenuButton uses to
		/// recognize them.
		/// </summary>
		private string DXAction { get { return "DX.Action." + _ActionName; } }
		#region Internal interface
		internal IMenuButton MenuButtonObject { get { return _MenuButton; } set { _MenuButton = value; } }
		protected internal virtual IMenuButton MenuButton { get { return _MenuButton; } }
		protected internal bool IsVsCommand { get { return _IsVsCommand; } set { _IsVsCommand = value; } }
		/// <summary>
		/// Refreshes the shortcut text only for plain buttons, matching SetMenuButtonProperties,
		/// which never sets it on Visual Studio command buttons.
		/// </summary>
		internal virtual void ShortcutUpdated() {
			if(_MenuButton != null && !_IsVsCommand)
				_MenuButton.ShortcutText = GetShortcutText();
		}
		internal string GetTag() { return "DX." + _ActionName; }
		/// <summary>
		/// Adopts an existing button only when its caption, tag, OnAction and shortcut text all
		/// equal what SetMenuButtonProperties would have written for this action. Adopting the same
		/// button again returns early so Click is not subscribed twice. Any previously held button
		/// is unhooked first.
		/// </summary>
		internal void AssignMenuButton(IMenuButton button) {
			if(button == null)
				return;
			// C# string != compares by value, so this matches the ordinal checks in
			// SetMenuButtonProperties.
			if(button.Caption != ButtonText || button.Tag != GetTag())
				return;
			if(button.OnAction != DXAction) return;
			if(button.ShortcutText != GetShortcutText()) return;
			if(_MenuButton == button) return;
			if(_MenuButton != null)
				_MenuButton.Click -= new MenuButtonClickEventHandler(ehMenuButton_Click);
			_MenuButton = button;
			_MenuButton.Click += new MenuButtonClickEventHandler(ehMenuButton_Click);
		}
		#endregion
		#region Designer-accessible properties and events
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual bool Registered {
			get { return _Registered; }
			set { _Registered = value; }
		}
		#region Registration
		[Category("Registration"),
		 Description(@"Registers this action as a Visual Studio command. If false, you can still bind a keystroke to this action in the SolriNex Options dialog on the Shortcuts page. If true, this action will be available in the Visual Studio Options dialog on the Keyboard page. If you want to place this action in a menu or on a command bar, then you must set this property to true.")]
		[DefaultValue(false)]
		public virtual bool RegisterInVS {
			get { return _RegisterInVS; }
			set { _RegisterInVS = value; }
		}
		[Category("Registration"),
		 DefaultValue(true),
		 Description("Registers this action with SolriNex. If false, this action may still be available in the Visual Studio Options dialog on the Keyboard page. If you want to place this action in a menu or on a command bar, then you must set this property to true. If true, you can bind a keystroke to this action in the SolriNex Options dialog on the Shortcuts page.")]
		public virtual bool RegisterInCR {
			get { return _RegisterInCR; }
			set { _RegisterInCR = value; }
		}
		[Category("Registration"), DefaultValue(true),
		 Description("Registers this menu button for Visual Studio command. It works only if option RegisterInVS is set to true.")]
		public virtual bool RegisterMenuButton {
			get { return _RegisterMenuButton; }
			set { _RegisterMenuButton = value; }
		}
		#endregion
		#region UI
		[Category("UI"),
		 Description("Sets the name of the parenting command bar. If you want to create a menu item for this action, specify the name of the parenting command bar here (e.g., \"Tools\"). Note, parent bar is created in CommonMenu."),
		DefaultValue(""),
		RefreshPropertiesAttribute(RefreshProperties.All)]
		public virtual string ParentMenu {
			get { return _ParentMenu; }
			set {
				if(_ParentMenu == value) return;
				_ParentMenu = value;
			}
		}
		#endregion
		#region SolriNex
		[Category("SolriNex"),
		 Description("Parameters for this action. Users can specify parameters on the SolriNex Shortcuts options page."),
		 DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public virtual ParameterCollection Parameters {
			// Read-only collection. The string DoExecute overloads fill its values from the
			// string, and the other DoExecute overloads clear them first.
			get { return _Parameters; }
		}
		#endregion
		#region UI - continued
		[Category("UI"),
		 Description(@"Sets the position for this action in the specified ParentMenu. The first position is one. If you specify zero for this value, the item will appended to the end of the menu. If you specify a negative number, the menu item position will be calculated from the end of the menu (e.g., if Position equals -1 then this menu item will be inserted before the last entry)."),
		DefaultValue(1)]
		public virtual int Position {
			// The property only stores the value. CreateMenuButton positions using its own
			// argument, not this field, and overwrites this field when PositionMenuButton is
			// handled.
			get { return _Position; }
			set { _Position = value; }
		}
		#endregion
		#region Default
		[Category("Default"),
		 Description("Sets the indeterminate state (neither checked nor cleared) for this command in the current context. You can change this property in a BeforeQueryStatus event handler."),
		 DefaultValue(false)]
		public virtual bool Ninched {
			get { return _Ninched; }
			set { _Ninched = value; }
		}
		[Category("Default"),
		 Description("Sets the latched (e.g., selected or checked) state for this command in the current context. You can change this property in a BeforeQueryStatus event handler."),
		 DefaultValue(false)]
		public virtual bool Latched {
			get { return _Latched; }
			set { _Latched = value; }
		}
		[Category("Default"),
		 Description("Sets the enabled state for this command in the current context. You can change this property in a BeforeQueryStatus event handler."),
		 DefaultValue(true)]
		public virtual bool Enabled {
			get { return _Enabled; }
			set { _Enabled = value; }
		}
		#endregion
		#region UI
		[Category("UI"),
		 Description("Sets the bitmap image for this action. Action images are optional, but can be useful for menu items and toolbar buttons inside the IDE.")]
		public virtual Bitmap Image {
			// Backed by the TransparentBitmap in _Image, which ImageBackColor and the
			// TransparentBitmap property share.
			get { return _Image.Bitmap; }
			set { _Image.Bitmap = value; }
		}
		[Category("UI"),
		 Description("Sets the image background color for this action. It is used to determine which color is to be treated as transparent in the bitmap assigned to the Image property.")]
		public virtual Color ImageBackColor {
			get { return _Image.TransparentColor; }
			set { _Image.TransparentColor = value; }
		}
		#endregion
		#region Default
		[Category("Default"),
		 Description("Sets the visibility for this action."),
		 DefaultValue(false)]
		public virtual bool Invisible {
			get { return _Invisible; }
			set { _Invisible = value; }
		}
		[Category("Default"),
		 Description("Indicates if this action is supported in the current context. You can change this property in a BeforeQueryStatus event handler."),
		 DefaultValue(true)]
		public virtual bool Supported {
			get { return _Supported; }
			set { _Supported = value; }
		}
		[Category("Default"),
		 Description("The name of the action."),
		 DefaultValue("")]
		public virtual string ActionName {
			// Used to build the tag, OnAction text, shortcut lookup and registration. The setter
			// does not touch an existing menu button, so a rename after creation leaves the
			// button's values stale.
			get { return _ActionName; }
			set {
				if(_ActionName == value) return;
				_ActionName = value;
			}
		}
		[Category("Default"),
		 Description("The name of the action group."),
		 DefaultValue("")]
		public virtual string GroupName {
			get { return _GroupName; }
			set {
				if(_GroupName == value) return;
				_GroupName = value;
			}
		}
		[Category("Default"),
		 Description("The text for buttons and menu items associated with this action."),
		 DefaultValue("")]
		public virtual string ButtonText {
			get { return _ButtonText; }
			set { _ButtonText = value; }
		}
		[Category("Default"),
		 Description("A hint associated with this action."),
		 DefaultValue(""),
		 Editor(typeof(TextEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public virtual string Description {
			get { return _Description; }
			set { _Description = value; }
		}
		#endregion
		#region Internal properties
		[Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public virtual TransparentBitmap TransparentBitmap {
			get { return _Image; }
		}
		#region UI
		[Category("UI"), Description(""), RefreshPropertiesAttribute(RefreshProperties.All)]
		public virtual VsCommonBar CommonMenu {
			get { return _CommonMenu; }
			set {
				if(_CommonMenu == value) return;
				_CommonMenu = value;
			}
		}
		[Category("UI"), DefaultValue(true), 
		Description("If true, this Action will be visible to users, and appear in the command list on the Shortcuts options page, and will also be documented in the user guide. Setting this property to false will prevent this Action from appearing in the command list, however bindings to this Action can still be established by typing in the Action name.")]
		public virtual bool VisibleToUsers {
			get { return _VisibleToUsers; }
			set { _VisibleToUsers = value; }
		}
		[Category("UI"), DefaultValue(true), 
		Description("Use Feature UI before execute this action.")]
		public virtual bool UseFeatureUI {
			get { return _UseFeatureUI; }
			set { _UseFeatureUI = value; }
		}
		[Category("UI"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public virtual ToolbarAction ToolbarItem {
			get { return _ToolbarItem; }
			set { _ToolbarItem = value; }
		}
		#endregion
		#endregion
		#endregion
		#region Events
		[Description("Occurs when this action is executed.")]
		public event CommandExecuteEventHandler Execute;
		public event ShowHelpEventHandler ShowHelp;
		public event QueryStatusEventHandler QueryStatus;
		public event QueryStatusEventHandler BeforeQueryStatus;
		public event CheckActionAvailabilityEventHandler CheckAvailability;
		[Description("Occurs when the menu button for this action is being positioned within its parent menu or toolbar. Handling this, allows precise positioning of the menu button.")]
		public event PositionMenuButtonEventHandler PositionMenuButton;
		#endregion
		#region Virtual methods
		/// <summary>
		/// Entry point the host calls for command status; all work happens in OnQueryStatus.
		/// </summary>
		public virtual void DoQueryStatus(vsCommandStatusTextWanted neededText, ref vsCommandStatus status, ref object commandText) {
			OnQueryStatus(neededText, ref status, ref commandText);
		}
		public virtual void DoShowHelp(ref object aVarIn, ref object aVarOut, ref bool aHandled) {
			ShowHelpEventArgs ea = new ShowHelpEventArgs();
			ea.VarIn = aVarIn;
			ea.VarOut = aVarOut;
			// Handled starts as true, so with no ShowHelp handler the host is told the request was
			// handled and gets its VarIn and VarOut back unchanged.
			ea.Handled = true;
			ea.Action = this;
			OnShowHelp(ea);
			aVarIn = ea.VarIn;
			aVarOut = ea.VarOut;
			aHandled = ea.Handled;
		}
		public virtual void DoExecute(vsCommandExecOption executeOption, ref object varIn, ref object varOut, ref bool handled) {
			// Help requests never reach Execute, and this overload leaves Parameters as the caller
			// set them.
			if(executeOption == vsCommandExecOption.vsCommandExecOptionShowHelp) {
				DoShowHelp(ref varIn, ref varOut, ref handled);
				return;
			}
			OnExecute(executeOption, ref varIn, ref varOut, ref handled);
		}
		public virtual void DoExecute(ref object aVarIn, ref object aVarOut, ref bool aHandled) {
			// Clearing first keeps values parsed by an earlier string-based execution from leaking
			// into this one.
			Parameters.ClearValues();
			DoExecute(vsCommandExecOption.vsCommandExecOptionDoDefault, ref aVarIn, ref aVarOut, ref aHandled);
		}
		public virtual void DoExecute(ref object aVarIn, ref object aVarOut) {
			bool handled = false;
			Parameters.ClearValues();
			DoExecute(vsCommandExecOption.vsCommandExecOptionDoDefault, ref aVarIn, ref aVarOut, ref handled);
		}
		public virtual void DoExecute(ref object aVarIn) {
			object aVarOut = null;
			bool handled = false;
			Parameters.ClearValues();
			DoExecute(vsCommandExecOption.vsCommandExecOptionDoDefault, ref aVarIn, ref aVarOut, ref handled);
		}
		public virtual void DoExecute(string parameters, ref bool handled) {
			object varIn = parameters;
			// The raw string is also passed on as VarIn, so handlers can read the parsed
			// Parameters or the original text.
			Parameters.AssignValues(parameters);
			object varOut = null;
			DoExecute(vsCommandExecOption.vsCommandExecOptionDoDefault, ref varIn, ref varOut, ref handled);
		}
		public virtual void DoExecute(string aParameters) {
			object varIn = aParameters;
			Parameters.AssignValues(aParameters);
			object varOut = null;
			bool handled = false;
			DoExecute(vsCommandExecOption.vsCommandExecOptionDoDefault, ref varIn, ref varOut, ref handled);
		}
		public virtual void DoExecute(ref bool aHandled) {
			object aVarIn = null;
			object aVarOut = null;
			Parameters.ClearValues();
			DoExecute(vsCommandExecOption.vsCommandExecOptionDoDefault, ref aVarIn, ref aVarOut, ref aHandled);
		}
		public virtual void DoExecute() {
			object aVarIn = null;
			object aVarOut = null;
			bool handled = false;
			Parameters.ClearValues();
			DoExecute(vsCommandExecOption.vsCommandExecOptionDoDefault, ref aVarIn, ref aVarOut, ref handled);
		}
		/// <summary>
		/// The shared args object is reset each time: Available starts true and the parameters are
		/// set from the string. The finally block clears the values even when a handler throws.
		/// Exceptions from CheckAvailability propagate to the caller, unlike those from the other
		/// events.
		/// </summary>
		public virtual bool GetAvailability(string parameters) {
			if(_AvailabilityEventArgs == null)
				_AvailabilityEventArgs = new CheckActionAvailabilityEventArgs(this);
			_AvailabilityEventArgs.Action = this;
			_AvailabilityEventArgs.Available = true;
			_AvailabilityEventArgs.SetParameters(parameters);
			try {
				return OnCheckAvailability(_AvailabilityEventArgs);
			}
			finally {
				_AvailabilityEventArgs.ClearValues();
			}
		}
		/// <summary>
		/// Delete menu button created by SolriNex for this action.
		/// </summary>
		public void DeleteMenuButton() {
			if(_MenuButton == null) return;
			_MenuButton.Delete();
			_MenuButton = null;
			Registered = false;
		}
		public override string ToString() {
			return _ActionName;
		}
		#endregion
		#region Event handler invokers
		/// <summary>
		/// Does nothing without a subscriber. vsCommandExecOptionPromptUser maps to PromptUser,
		/// vsCommandExecOptionDoPromptUser maps to DoNotPrompt, and any other option maps to
		/// Default. Handled is preset to true, so a handler that ignores it reports the command as
		/// handled. On an exception, handled becomes false and varIn and varOut keep their incoming
		/// values.
		/// </summary>
		public virtual void OnExecute(vsCommandExecOption executeOption, ref object varIn, ref object varOut, ref bool handled) {
			if(Execute != null) {
				if(_ExecuteEventArgs == null)
					_ExecuteEventArgs = new ExecuteEventArgs();
				ActionPromptOption promptOption = ActionPromptOption.Default;
				switch(executeOption) {
					case vsCommandExecOption.vsCommandExecOptionPromptUser:
						promptOption = ActionPromptOption.PromptUser;
						break;
					case vsCommandExecOption.vsCommandExecOptionDoPromptUser:
						promptOption = ActionPromptOption.DoNotPrompt;
						break;
				}
				_ExecuteEventArgs.SetValues(promptOption, this, varIn, varOut, true);
				try {
					Execute(_ExecuteEventArgs);
					varIn = _ExecuteEventArgs.VarIn;
					varOut = _ExecuteEventArgs.VarOut;
					handled = _ExecuteEventArgs.Handled;
				}
				catch(Exception ex) {
					handled = false;
					HandleException("Execute", ex);
				}
			}
		}
		/// <summary>
		/// Null args report unavailable. With no subscriber the action is available; otherwise the
		/// handler's Available value decides.
		/// </summary>
		public virtual bool OnCheckAvailability(CheckActionAvailabilityEventArgs args) {
			if(args == null) return false;
			if(CheckAvailability != null) {
				CheckAvailability(args);
				return args.Available;
			}
			return true;
		}
		public virtual void OnShowHelp(ShowHelpEventArgs ea) {
			if(ShowHelp != null) {
				try { ShowHelp(ea); }
				catch(Exception ex) { HandleException("ShowHelp", ex); }
			}
		}
		public virtual void OnBeforeQueryStatus(QueryStatusEventArgs ea) {
			if(BeforeQueryStatus != null) {
				try { BeforeQueryStatus(ea); }
				catch(Exception ex) { HandleException("BeforeQueryStatus", ex); }
			}
		}
		/// <summary>
		/// The order matters. DoDefaultQueryStatus first raises BeforeQueryStatus so handlers can
		/// adjust Supported, Enabled and the other flags, then computes the status from them.
		/// QueryStatus runs last and can override that result. Status and text are then copied back
		/// to the host.
		/// </summary>
		public virtual void OnQueryStatus(vsCommandStatusTextWanted neededText, ref vsCommandStatus status, ref object commandText) {
			if(_QueryStatusArgs == null)
				_QueryStatusArgs = new QueryStatusEventArgs();
			_QueryStatusArgs.SetValues(this, neededText, status, commandText);
			DoDefaultQueryStatus(_QueryStatusArgs);
			if(QueryStatus != null) {
				try { QueryStatus(_QueryStatusArgs); }
				catch(Exception ex) { HandleException("QueryStatus", ex); }
			}
			status = _QueryStatusArgs.Status;
			commandText = _QueryStatusArgs.ActionText;
		}
		#endregion
		#region Overridables
		/// <summary>
		/// For the None and Status requests, Status is computed from the flags. For any other text
		/// request, ActionText becomes the action name and Status keeps the value the host passed
		/// in.
		/// </summary>
		protected virtual void DoDefaultQueryStatus(QueryStatusEventArgs ea) {
			OnBeforeQueryStatus(ea);
			if(ea.NeededText == vsCommandStatusTextWanted.vsCommandStatusTextWantedNone)
				ea.Status = GetStatus();
			else if(ea.NeededText == vsCommandStatusTextWanted.vsCommandStatusTextWantedStatus)
				ea.Status = GetStatus();
			else
				ea.ActionText = GetNeededText();
		}
		protected virtual object GetNeededText() { return ActionName; }
		/// <summary>
		/// Flags are ORed onto the supported or unsupported base. For example, Supported and
		/// Enabled with the rest false gives vsCommandStatusSupported | vsCommandStatusEnabled.
		/// Unsupported with Enabled still includes the Enabled bit.
		/// </summary>
		protected virtual vsCommandStatus GetStatus() {
			vsCommandStatus ret;
			if(_Supported) ret = vsCommandStatus.vsCommandStatusSupported;
			else ret = vsCommandStatus.vsCommandStatusUnsupported;
			if(_Invisible) ret |= vsCommandStatus.vsCommandStatusInvisible;
			if(_Enabled) ret |= vsCommandStatus.vsCommandStatusEnabled;
			if(_Latched) ret |= vsCommandStatus.vsCommandStatusLatched;
			if(_Ninched) ret |= vsCommandStatus.vsCommandStatusNinched;
			return ret;
		}
		#endregion
	}
}
