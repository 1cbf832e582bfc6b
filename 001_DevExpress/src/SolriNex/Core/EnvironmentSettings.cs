/*
 * Groups the six Environment option pages behind one object. Each property creates its settings
 * wrapper on first access, keeps it in a private field and returns that same instance on later
 * calls. The constructor creates nothing, so a page that is never read never gets a wrapper.
 */
namespace DevExpress.SolriNex.Core
{
    public class EnvironmentSettings
    {
        /// <summary>
        /// Each backing field stays null until its matching property is first read.
        /// </summary>
        private EnvironmentGeneralSettings _General;
        private EnvironmentDocumentsSettings _Documents;
        private EnvironmentHelpSettings _Help;
        private EnvironmentKeyboardSettings _Keyboard;
        private EnvironmentProjectsAndSolutionSettings _ProjectsAndSolution;
        private EnvironmentTaskListSettings _TaskList;

        /// <summary>
        /// Internal, so code outside this assembly uses an existing instance rather than creating
        /// one.
        /// </summary>
        internal EnvironmentSettings() : base()
        {
        }

        public EnvironmentGeneralSettings General
        {
            get
            {
                // This is the only place _General is assigned, so after the first read the same
                // EnvironmentGeneralSettings is returned for the lifetime of this object.
                if (_General == null)
                    _General = new EnvironmentGeneralSettings();
                return _General;
            }
        }

        public EnvironmentDocumentsSettings Documents
        {
            get
            {
                if (_Documents == null)
                    _Documents = new EnvironmentDocumentsSettings();
                return _Documents;
            }
        }

        public EnvironmentHelpSettings Help
        {
            get
            {
                if (_Help == null)
                    _Help = new EnvironmentHelpSettings();
                return _Help;
            }
        }

        public EnvironmentKeyboardSettings Keyboard
        {
            get
            {
                if (_Keyboard == null)
                    _Keyboard = new EnvironmentKeyboardSettings();
                return _Keyboard;
            }
        }

        public EnvironmentProjectsAndSolutionSettings ProjectsAndSolution
        {
            get
            {
                if (_ProjectsAndSolution == null)
                    _ProjectsAndSolution = new EnvironmentProjectsAndSolutionSettings();
                return _ProjectsAndSolution;
            }
        }
        public EnvironmentTaskListSettings TaskList
        {
            get
            {
                if (_TaskList == null)
                    _TaskList = new EnvironmentTaskListSettings();
                return _TaskList;
            }
        }
    }
}
