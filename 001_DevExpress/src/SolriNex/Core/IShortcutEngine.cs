/*
 * Looks up key bindings by action or command, checks for an enabled shortcut, and exposes an
 * Updated event.
 */
using System;
using System.Collections.Specialized;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    public interface IShortcutEngine
    {
        string[] ActionToKeyNames(string actionName);
        NameValueCollection GetAllBindings(string command);
        NameValueCollection GetAllContextMatchBindings(string command);
        ICommandKeyBinding[] GetAllBindings();
        bool HasEnabledShortcut(string command, string parameters, bool ignoreCase);
        event EventHandler Updated;
        /// <summary>
        /// Kept for old callers; it returns a StringCollection where ActionToKeyNames returns an
        /// array.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)] 
        [Obsolete("Use IShortcutEngine.ActionToKeyNames")] 
        StringCollection CommandToKeyNames(string commandName);
    }
}
