/*
 * Connects named actions to IDE commands and menus. Lookups go through the command-name mapping
 * service, so an action name, a dotted command name or a group GUID plus ID all resolve to the
 * same IDE command. Execute tries the action collection before the IDE command table. Register
 * adds an action to the shared collection, runs the loader engine, and registers it with the IDE
 * only once the package is loaded; after loading, RegisterAllWithIDE does the same for every
 * collected action. Registering with the IDE gets or creates a command, then places a menu button
 * in a container found by a fallback chain.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Diagnostics;
using EnvDTE;
using EnvDTE80;
using DevExpress.SolriNex.Menus;
using static DevExpress.ZenmeRix.Interop.VisualStudioServices;
using Microsoft.VisualStudio;
using Microsoft.VisualStudio.Shell.Interop;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.VSCore;
using CommandLog = DevExpress.SolriNex.Diagnostics.Commands.Log;

namespace DevExpress.SolriNex.Core {
	/// <summary>
	/// CommandServices class.
	/// </summary>
	public sealed class CommandServices : Service
	{
		internal CommandServices(){}

		protected internal override string Name { get { return "Commands"; } }

		#region Fields

		/// <summary>
		/// Default category for names without a dot, so "Foo" is looked up as "SolriNex.Foo".
		/// </summary>
		const string STR_ProgID = "SolriNex";

		private static Guid _GuidZenmeRixPkg = new Guid("BD359A86-BF88-4c4e-A7D2-6CDDA36C3B79");
		private static Guid _GuidZenmeRixCmd = new Guid("8A876EF1-D6CA-45f1-9F2A-8E26153BDB37");

		#endregion

		#region Methods

		#region CommandExists
		/// <summary>
		/// Only the result code of the GUID/ID-to-name mapping matters; the returned name is
		/// discarded. Zero name options requests the default form.
		/// </summary>
		bool CommandExists(Guid commandGroup, int commandID) {
			const VSCMDNAMEOPTS nameOptions = 0;
			string commandName;
			int result = VsCmdNameMapping.MapGUIDIDToName(ref commandGroup, (uint)commandID, nameOptions, out commandName);
			return result == VSConstants.S_OK;
		}

		/// <summary>
		/// The string is parsed with new Guid, so a malformed group string throws FormatException
		/// instead of returning false.
		/// </summary>
		bool CommandExists(string commandGroup, int commandID) {
			return CommandExists(new Guid(commandGroup), commandID);
		}

		bool CommandExists(string commandName) {
			Guid commandGroupGUID;
			uint commandID;
			int result = VsCmdNameMapping.MapNameToGUIDID(commandName, out commandGroupGUID, out commandID);
			return result == VSConstants.S_OK;
		}
		#endregion

		/// <summary>
		/// Only controls that are buttons get a face; popups and other controls are left as they
		/// are.
		/// </summary>
		private void AddCommandImage(Action action, IMenuControl control) {
			if (action.Image != null && control is IMenuButton)
				((IMenuButton)control).SetFace(action.TransparentBitmap.Bitmap, action.TransparentBitmap.MaskBitmap);
		}

		internal string GetCommandName(Guid commandGroup, int commandID) {
			const VSCMDNAMEOPTS nameOptions = 0;
			string result = null;
			// Fetch COMMAND name
			int lResult = VsCmdNameMapping.MapGUIDIDToName(ref commandGroup, (uint)commandID, nameOptions, out result);
			// A failed lookup yields string.Empty rather than null, so prefix searches skip
			// unmapped commands without a null check.
			if (lResult != VSConstants.S_OK)
				result = string.Empty;
			return result;
		}

		internal string GetCommandName(string commandGroup, int commandID) {
			return GetCommandName(new Guid(commandGroup), commandID);
		}

		internal string GetCommandName(Command command) {
			if (command == null)
				throw new ArgumentNullException("command");
			return GetCommandName(command.Guid, command.ID);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void RegisterActionProxy(ActionProxy actionProxy) {
			if (actionProxy == null)
				throw new ArgumentNullException("actionProxy");
			if (!actionProxy.RegisterInCR)
				return;
			if (actionProxy.ActionName.Length == 0)
				throw new ArgumentException("actionProxy.ActionName is empty.", "actionProxy");
			Action action = SolriNex.Actions[actionProxy.ActionName];
			if (action == null)
				SolriNex.Actions.Add(actionProxy);
			else
				CommandLog.SendWarning("Action \"{0}\" already registered.", action.ActionName);
		}

		public bool Execute(string name) {
			return Execute(name, string.Empty);
		}

		/// <summary>
		/// Actions take precedence over IDE commands with the same name. A failed availability
		/// check returns false without trying the IDE command. The action path passes null
		/// parameters through unchanged; the command path turns them into an empty string.
		/// </summary>
		public bool Execute(string name, string parameters) {
			// Try to execute the action
			Action action = SolriNex.Actions[name];
			if (action != null) {
				CheckActionAvailabilityEventArgs args = new CheckActionAvailabilityEventArgs(action);
				if (!action.OnCheckAvailability(args))
					return false;
				action.DoExecute(parameters);
				return true;
			}

			// Try to execute the language command
			Command command = Get(name);
			if (command == null) {
				CommandLog.SendWarning("Could not execute command because it does not exist. (Command name: {0})", name);
				return false;
			}
			if (parameters == null)
				parameters = string.Empty;
			return Execute(command, parameters);
		}

		public bool Execute(Command command) {
			return Execute(command, string.Empty);
		}
		
		/// <summary>
		/// True means the command was available and was dispatched by name, not that it succeeded.
		/// </summary>
		public bool Execute(Command command, string parameters) {
			if (command == null)
				return false;
			if (parameters == null)
				parameters = string.Empty;
			if (command.IsAvailable) {
				SolriNex.ApplicationObject.ExecuteCommand(command.Name, parameters);
				return true;
			}
			return false;
		}

		public bool Execute(Guid commandGroup, int commandID) {
			// The "B" format produces the braced form, e.g.
			// {8a876ef1-d6ca-45f1-9f2a-8e26153bdb37}, which the string overload passes to
			// Commands.Item.
			return Execute(commandGroup.ToString("B"), commandID);
		}

		public bool Execute(Guid commandGroup, int commandID, string parameters) {
			return Execute(commandGroup.ToString("B"), commandID, parameters);
		}

		public bool Execute(string commandGroup, int commandID) {
			return Execute(commandGroup, commandID, string.Empty);
		}

		public bool Execute(string commandGroup, int commandID, string parameters) {
			if (commandGroup == null)
				commandGroup = string.Empty;

			Command command = SolriNex.ApplicationObject.Commands.Item(commandGroup, commandID);
			if (command == null) {
				CommandLog.SendWarning("Could not execute command because it does not exist. (Command group: {0}, ID: {1})", commandGroup, commandID);
				return false;
			}

			// Without parameters the command is raised directly by GUID and ID, and IsAvailable is
			// not checked. With parameters it goes by name through Execute(Command, string), which
			// returns false when the command is unavailable.
			if (String.IsNullOrEmpty(parameters)) {
				object o = null;
				object p = null;
				SolriNex.ApplicationObject.Commands.Raise(command.Guid, command.ID, ref o, ref p);
				return true;
			} else
				return Execute(command, parameters);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void ExecuteAction(string actionName, vsCommandExecOption options, ref object varIn, ref object varOut, ref bool handled) {
			Action action = SolriNex.Actions[actionName];
			if (action != null) {
				action.Parameters.ClearValues();
				action.DoExecute(options, ref varIn, ref varOut, ref handled);
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void QueryStatus(string actionName, vsCommandStatusTextWanted neededText, ref vsCommandStatus status, ref object commandText) {
			Action action = SolriNex.Actions[actionName];
			if (action != null)
				action.DoQueryStatus(neededText, ref status, ref commandText);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void Register(Action action) {			
			if (action == null)
				throw new ArgumentNullException("action");
			if (action.Registered)
				return;
			if(!action.RegisterInCR)
				return;
			if(action.ActionName.Length == 0) {
				throw new ArgumentException("action.ActionName is empty.", "action");
			}
			Action otherAction = SolriNex.Actions[action.ActionName];
			if(otherAction == null) {
				// CR doesn't know about this action, register it
				SolriNex.Actions.Add(action);
				// Initializing action
				SolriNex.LoaderEngine.RegisterAction(action);
				if (SolriNex.IsLoaded)					
					RegisterWithIDE(action);
			} else {
				// The exact-type comparison means a subclass of ActionProxy is treated as a
				// duplicate and is only logged.
				if (otherAction.GetType() == typeof(ActionProxy)) {
					ActionProxy actionProxy = (ActionProxy)otherAction;
					actionProxy.RegisterAction(action);
				} else {
					CommandLog.SendWarning("Action \"{0}\" already registered.", otherAction.ActionName);
				}
			}
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public void RegisterAllWithIDE() {
			ActionCollection actions = SolriNex.Actions;
			// Iterating a copy keeps the loop unaffected by changes to the collection made during
			// registration.
			var actionsArray = actions.ToArray();
			foreach (Action action in actionsArray) {
				RegisterWithIDE(action);
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void RegisterWithIDE(Action action) {
			try {
				if(action == null)
					return;
				if (action.Registered)
					return;
				// The flag is set before any work, so an action whose registration throws stays
				// marked and later calls skip it. Exceptions are logged, not rethrown.
				action.Registered = true;
				Command actionCommand = null;
				if(action.RegisterInVS) {
					// Does ZenmeRix manages this command? 
					actionCommand = Get(action.ActionName);
					// If not, create a new ZenmeRix command
					if (actionCommand == null)
						actionCommand = AddNamed(action.ActionName, action.ButtonText, action.Description);
					// Without a command no menu button is created. When RegisterInVS is off,
					// actionCommand stays null and the button is matched by caption instead of by
					// command name.
					if (actionCommand == null)
						return;
				}
				if (action.RegisterMenuButton)
					CreateMenuButton(action, actionCommand);
			} catch (Exception e) {
				string s = string.Format("Can not register action: {0}", action.ActionName);
				CommandLog.SendException(s, e);
			}
		}

		/// <summary>
		/// A container counts only if it is a MenuBar or a popup with a Bar. The match is by
		/// command name when a command exists, otherwise by the action's button text.
		/// </summary>
		bool IsMenuControlCreated(IMenuContainer container, Action action, Command command, out IMenuControl control) {
			control = null;
			if (container == null)
				return false;
			MenuBar foundBar = container as MenuBar;
			if (foundBar == null && container is IMenuPopup)
				foundBar = (container as IMenuPopup).Bar;
			if (foundBar == null)
				return false;
			if (command != null)
				control = foundBar.FindByCommandName(command.Name);
			else
				control = foundBar.FindByCaption(action.ButtonText);
			return control != null;
		}


		/// <summary>
		/// If CommonMenu is None and ParentMenu is empty, nothing is placed. A common bar is looked
		/// up first. If it is missing and there is no ParentMenu, the method stops; otherwise the
		/// main menu becomes the starting point and the name-based chain is used.
		/// </summary>
		void CreateMenuButton(Action action, Command command) {
			string parentMenu = action.ParentMenu;
			bool emptyParentMenu = string.IsNullOrEmpty(parentMenu);
			if (action.CommonMenu == VsCommonBar.None)
				if (emptyParentMenu)
					return;
			IMenuContainer menuContainer = null;
			if (action.CommonMenu != VsCommonBar.None)
				menuContainer = FindMenuBar(action);
			bool menuBarFound = true;
			if (menuContainer == null) {
				if (emptyParentMenu)
					return;
				menuBarFound = false;
				menuContainer = SolriNex.Menus.Main;
			}
			if (!emptyParentMenu)
			{
				if (menuBarFound)
				{
					// Inside a found common bar, the ParentMenu caption is searched among its
					// direct controls and created there when absent.
					IMenuContainer tempContainer = menuContainer.FindByCaption(parentMenu) as IMenuContainer;
					if (tempContainer == null)
						menuContainer = SolriNex.Menus.CreateMenuContainer(menuContainer as MenuBar, parentMenu);
					else
						menuContainer = tempContainer;
				}
				else
				{
					// Fixed captions map to dedicated menus, and parentMenu is rewritten so any
					// error logged below shows the mapped name.
					if (parentMenu == "DevExpress")
					{
						parentMenu = SolriNex.Menus.ZenmeRixMenuName;
						menuContainer = SolriNex.Menus.ZenmeRix;
					}
					else if (parentMenu == "ToolWindows")
					{
						parentMenu = SolriNex.Menus.ToolWindowsMenuName;
						menuContainer = SolriNex.Menus.ToolWindows;
					}
					else
						menuContainer = FindInsideMainMenu(parentMenu);

					// The fallbacks run in order: a top-level popup of the main menu, a bar of
					// that name, a deep caption search, then creating the container under the main
					// menu.
					if (menuContainer == null)
						menuContainer = FindMenuBar(parentMenu);

					if (menuContainer == null)
						menuContainer = GetMenuWithCaption(parentMenu);

					if (menuContainer == null && !menuBarFound)
						menuContainer = SolriNex.Menus.CreateMenuContainer(SolriNex.Menus.Main, parentMenu);
				}
			}

			if (menuContainer == null) {
				CommandLog.SendError(
					"Could not create Action's menu item because its ParentMenu (\"{0}\") does not exist.",
					parentMenu
				);
				return;
			}
			IMenuControl foundMenuControl;
			// An existing control is reused so repeated registration never adds a duplicate. When
			// there is no command, the found button is bound to the action so it can route clicks.
			if (IsMenuControlCreated(menuContainer, action, command, out foundMenuControl))
			{
				if (command == null && foundMenuControl is IMenuButton)
					action.AssignMenuButton(foundMenuControl as IMenuButton);
				return;
			}
			int position = CorrectMenuButtonPosition(action, menuContainer);
			IMenuControl control = action.CreateMenuButton(command, menuContainer, position);
			AddCommandImage(action, control);
		}

		/// <summary>
		/// Matches the popup's bar Name case-sensitively and returns the popup control itself as
		/// the container.
		/// </summary>
		private IMenuContainer FindInsideMainMenu(string parentMenuCaption) {
			if (string.IsNullOrEmpty(parentMenuCaption))
				return null;
			MenuBar bar = SolriNex.Menus.Main;
			if (bar == null)
				return null;
			foreach (IMenuControl control in bar) {
				if (control == null)
					continue;
				var popup = control as IMenuPopup;
				if (popup == null || popup.Bar == null)
					continue;
				string currentMenuCaption = popup.Bar.Name;
				if (!string.IsNullOrEmpty(currentMenuCaption) && string.Compare(parentMenuCaption, currentMenuCaption, false) == 0)
					return control as IMenuContainer;
			}
			return null;
		}

		/// <summary>
		/// Position is one-based and counts from the end when below 1, and the result is
		/// zero-based. With Count 5: Position 2 gives 1; Position 0 gives 5, then 4; Position -2
		/// gives 3, then 2; Position 9 is clamped to 5, then 4. With Count 0 every input gives 0.
		/// </summary>
		private static int CorrectMenuButtonPosition(Action action, IMenuContainer menuContainer) {
			int position = action.Position;
			if (position < 1) {
				position = menuContainer.Count + action.Position;
				if (position < 1)
					position = 1;
			} else if (position > menuContainer.Count)
				position = menuContainer.Count;
			if (position > 0)
				position--;
			return position;
		}

		private static IMenuContainer FindMenuBar(Action action) {
			if (action == null)
				return null;
			return Manager.Menus.Bars[action.CommonMenu];
		}

		private static IMenuContainer FindMenuBar(string parentMenuCaption) {
			return string.IsNullOrEmpty(parentMenuCaption)
				? null
				: SolriNex.Menus.Bars[parentMenuCaption];
		}

		/// <summary>
		/// Lookup exceptions are logged and turned into null so CreateMenuButton can move on to its
		/// last fallback.
		/// </summary>
		IMenuContainer GetMenuWithCaption(string caption) {
			try {
				return SolriNex.Menus.Main.FindByCaption(caption, true) as IMenuContainer;
			} catch (Exception e) {
				CommandLog.SendException(string.Format("Exception while trying to find menu with caption {0}", caption), e);
				return null;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void Unregister(Action action) {			
			if (action == null)
				throw new ArgumentNullException("action");

			if (SolriNex.ApplicationObject == null)
				return;
			
			if (Exists(action.ActionName))
				Delete(action.ActionName);

			SolriNex.Actions.Remove(action);
		}


		/// <summary>
		/// Null means either that the name already exists or that creation failed; failures are
		/// logged, not thrown.
		/// </summary>
		public Command AddNamed(string commandName, string buttonText, string toolTip) {
			// Don't add command if it already exists
			if (Exists(commandName))
				return null;
			try {
				return AddNameCommand(commandName, buttonText, toolTip);
			}
			catch (Exception e) {
				CommandLog.SendException(e);
				return null;
			}
		}

		private Command AddNameCommand(string commandName, string buttonText, string toolTip) {
            return null;
		}

		/// <summary>
		/// Returns whether the name resolved to a command, which is then deleted.
		/// </summary>
		public bool Delete(string aCommandName) {
			Command command = Get(aCommandName);
			bool commandFound = (command != null);
			if (command != null)
				command.Delete();
			return commandFound;
		}

		public void DeleteAllStartingWith(string prefix) {
			DeleteAllStartingWith(prefix, STR_ProgID, new string[0]);
		}

		public void DeleteAllStartingWith(string prefix, string[] exceptions) {
			DeleteAllStartingWith(prefix, STR_ProgID, exceptions);
		}

		public void DeleteAllStartingWith(string prefix, string category) {
			DeleteAllStartingWith(prefix, category, new string[0]);
		}

		/// <summary>
		/// Matches full names against category + "." + prefix; with the default category, prefix
		/// "Refactor" matches "SolriNex.RefactorRename". The loop runs from Count down to 1 so
		/// deletions do not shift indices still to be visited. Names listed in exceptions are kept
		/// only on an exact, case-sensitive match of the full name.
		/// </summary>
		public void DeleteAllStartingWith(string prefix, string category, string[] exceptions) {
			if (prefix == null)
				throw new ArgumentNullException("prefix");
			if (category == null)
				throw new ArgumentNullException("category");
			if (exceptions == null)
				throw new ArgumentNullException("exceptions");
			string commandPrefix = category + "." + prefix;
			var commands = SolriNex.ApplicationObject.Commands;
			int lastCommandIndex = commands.Count;
			for (int i = lastCommandIndex; i >= 1; i--) {
				var command = commands.Item(i, -1);
				string cmdName = GetCommandName(command);
				if (cmdName != null)
					if (cmdName.StartsWith(commandPrefix)) {
						// if there is a match between a renamed command & an exception, then leave it
						if (exceptions.Length > 0) {
							bool match = false;
							for (int j = 0; j < exceptions.Length; j++) {
								if (cmdName == exceptions[j]) {
									match = true;
									break;
								}
							}
							if (match)
								continue;
						}
						command.Delete();
					}
			}
		}
		
		/// <summary>
		/// Returns the first match in the collection's enumeration order. A null category
		/// contributes nothing, so the prefix becomes ".prefix".
		/// </summary>
		public Command GetFirstStartingWith(string prefix, string category) {
			string commandPrefix = category + "." + prefix;
			foreach (Command command in SolriNex.ApplicationObject.Commands) {
				string name = GetCommandName(command);
				if (name != null)
					if (name.StartsWith(commandPrefix)) {
						return command;
					}
			}
			return null;
		}
		
		public bool Exists(string commandName) {
			return CommandExists(commandName);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public IMenuPopup FindPopup(MenuBar bar, string name, bool recursive) {
			IMenuPopup result = null;
			foreach (IMenuControl control in bar) {
				if (control is IMenuPopup) {
					IMenuPopup popup = (IMenuPopup)control;
					if (string.Compare(name, popup.Bar.Name) == 0) {
						result = popup;
						break;
					} else if (recursive) {
						result = FindPopup(popup.Bar, name, recursive);
						if (result != null)
							break;
					}
				}
			}
			return result;
		}
	
		/// <summary>
		/// Commands.Item is reached only for names the mapping service knows; any other name
		/// returns null.
		/// </summary>
		public Command Get(string name, string category) {
			string commandName = category + "." + name;
			Guid commandGroupGUID;
			uint commandID;
			int result = VsCmdNameMapping.MapNameToGUIDID(commandName, out commandGroupGUID, out commandID);
			if (result != VSConstants.S_OK)
				return null;
			return SolriNex.ApplicationObject.Commands.Item(commandName, -1);
		}

		/// <summary>
		/// Splits at the first dot, so "Edit.Format.Document" becomes category "Edit" and name
		/// "Format.Document". A leading dot (index 0) is not split, so ".Foo" becomes
		/// "SolriNex..Foo".
		/// </summary>
		public Command Get(string name) {
			if (name == null)
				throw new ArgumentNullException("name");
			if (name == string.Empty)
				throw new ArgumentException("name cannot be empty", "name");
			string category;
			int index = name.IndexOf(".");
			if (index > 0) {
				category = name.Substring(0, index);
				name = name.Substring(index + 1, name.Length - index - 1);
			}
			else
				category = STR_ProgID;
			return Get(name, category);
		}

		/// <summary>
		/// Does nothing when the action already has a button. The command may be null, in which
		/// case placement matches by caption.
		/// </summary>
		public void CreateMenuButton(Action action) {
			if (action == null)
				return;
			if (action.MenuButton != null)
				return;
			Command command = Get(action.ActionName);
			CreateMenuButton(action, command);
		}

		public void DeleteMenuButton(Action action) {
			if (action == null)
				return;
			if (action.MenuButton != null)
				action.DeleteMenuButton();
		}
		#endregion

		#region Obsolete
		[System.Obsolete("Use DevExpress.SolriNex.Menus.MenuManager.Bars")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public MenuBar GetBar(string name){
			return Manager.Menus.Bars[name];
		}
		#endregion
	}
}
