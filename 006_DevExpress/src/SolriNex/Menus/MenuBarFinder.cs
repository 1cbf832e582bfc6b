/*
 * Maps a VsCommonBar value to a MenuBar by calling one abstract getter per bar, so each subclass
 * decides how every standard bar is found. CommandBarFromId lets subclasses turn a CommandBarId
 * into a raw command bar object through the IVsProfferCommands shell service. That service is
 * looked up once and cached. DefaultMenuBarFinder answers every request with a new DefaultMenuBar,
 * so callers get a non-null placeholder instead of a real bar.
 */
using System;
using System.ComponentModel;
using EnvDTE;
using DevExpress.SolriNex.Interop;
using DevExpress.SolriNex.Diagnostics.Menus;

namespace DevExpress.SolriNex.Menus
{
    public abstract class MenuBarFinder
    {
        #region New Helper Methods
        /// <summary>
        /// Cached shell service. It stays null until a query succeeds, so a failed query is tried
        /// again on the next call instead of being remembered as a failure.
        /// </summary>
        private IVsProfferCommands m_ProfferCommands = null;
        /// <summary>
        /// Returns the command bar object for the bar's group GUID and numeric id. It returns null
        /// when the service can't be obtained or when FindCommandBar throws. Both failures are
        /// logged, not rethrown, so callers must check for null.
        /// </summary>
        protected object CommandBarFromId(CommandBarId commandBarId)
        {
            if (m_ProfferCommands == null)
            {
                m_ProfferCommands = Services.QueryService(typeof(IVsProfferCommands).GUID) as IVsProfferCommands;
                if (m_ProfferCommands == null)
                {
                    Log.SendErrorWithStackTrace("Could not query for IVsProfferCommands service.");
                    return null;
                }
            }

            // Copied into a local because FindCommandBar takes the GUID by ref, and a property
            // value can't be passed by ref.
            Guid cmdGroup = commandBarId.CommandGroup;
            try
            {
                // BarId is cast to uint without a range check, so a negative id becomes a large
                // unsigned value here instead of failing early.
                return m_ProfferCommands.FindCommandBar(IntPtr.Zero, ref cmdGroup, (uint)commandBarId.BarId);
            }
            catch (Exception ex)
            {
                Log.SendException(string.Format("IVsProfferCommands.FindCommandBar() failed when called "), ex);
                return null;
            }
        }
        #endregion
        protected abstract MenuBar GetMainMenu();
        protected abstract MenuBar GetFileMenu();
        protected abstract MenuBar GetEditMenu();
        protected abstract MenuBar GetDebugMenu();
        protected abstract MenuBar GetToolsMenu();
        protected abstract MenuBar GetWindowMenu();
        protected abstract MenuBar GetHelpMenu();
        protected abstract MenuBar GetEditorContext();
        protected abstract MenuBar GetProjectContext();
        protected abstract MenuBar GetSolutionContext();
        protected abstract MenuBar GetDevExpress();

        /// <summary>
        /// Each of the eleven listed values goes to exactly one getter. Any other value, such as an
        /// undefined integer cast to VsCommonBar, yields null.
        /// </summary>
        public MenuBar GetCommonBar(VsCommonBar bar)
        {
            switch (bar)
            {
                case VsCommonBar.MainMenu:
                    return GetMainMenu();
                case VsCommonBar.FileMenu:
                    return GetFileMenu();
                case VsCommonBar.EditMenu:
                    return GetEditMenu();
                case VsCommonBar.DebugMenu:
                    return GetDebugMenu();
                case VsCommonBar.ToolsMenu:
                    return GetToolsMenu();
                case VsCommonBar.WindowMenu:
                    return GetWindowMenu();
                case VsCommonBar.HelpMenu:
                    return GetHelpMenu();
                case VsCommonBar.EditorContext:
                    return GetEditorContext();
                case VsCommonBar.ProjectContext:
                    return GetProjectContext();
                case VsCommonBar.SolutionContext:
                    return GetSolutionContext();
                case VsCommonBar.DevExpress:
                    return GetDevExpress();
                default:
                    return null;
            }
        }
    }

    /// <summary>
    /// Each getter returns a new DefaultMenuBar. Two requests for the same bar therefore give two
    /// distinct instances, and comparing them by reference says they differ.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    public class DefaultMenuBarFinder : MenuBarFinder
    {
        protected override MenuBar GetDebugMenu()
        {
            return new DefaultMenuBar();
        }

        protected override MenuBar GetDevExpress()
        {
            return new DefaultMenuBar();
        }

        protected override MenuBar GetEditMenu()
        {
            return new DefaultMenuBar();
        }

        protected override MenuBar GetEditorContext()
        {
            return new DefaultMenuBar();
        }

        protected override MenuBar GetFileMenu()
        {
            return new DefaultMenuBar();
        }

        protected override MenuBar GetHelpMenu()
        {
            return new DefaultMenuBar();
        }

        protected override MenuBar GetMainMenu()
        {
            return new DefaultMenuBar();
        }

        protected override MenuBar GetProjectContext()
        {
            return new DefaultMenuBar();
        }

        protected override MenuBar GetSolutionContext()
        {
            return new DefaultMenuBar();
        }

        protected override MenuBar GetToolsMenu()
        {
            return new DefaultMenuBar();
        }

        protected override MenuBar GetWindowMenu()
        {
            return new DefaultMenuBar();
        }
    }
}
