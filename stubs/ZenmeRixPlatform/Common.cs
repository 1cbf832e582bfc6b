// Stand-in for the vendor platform's common library (DevExpress.SolriNex.Common): the message
// kinds of the log, the warning dialog, the install-paths provider and the configuration-change
// arguments, with the members the tooling libraries call.
using System;
using System.Windows.Forms;
using DevExpress.SolriNex.Win32;

namespace DevExpress.SolriNex.Common
{
    public enum ImageType
    {
        Ok,
        Error,
        Warning,
        Exclamation,
        Active,
        Cancel,
        Confirmed,
        Search,
        Success,
        TimerHourglass,
        ToolWindow
    }

    public static class WarningDialog
    {
        public static void ShowDialog(HWND owner, string caption, string text)
        {
            MessageBox.Show(owner, text, caption, MessageBoxButtons.OK, MessageBoxIcon.Warning);
        }
    }

    /// <summary>
    /// Supplies the install paths; a provider that is not Valid is not used.
    /// </summary>
    public interface IDXInfoProvider
    {
        bool Valid { get; }
    }

    public class DXInfoProvider : IDXInfoProvider
    {
        public bool Valid
        {
            get { return true; }
        }
    }

    /// <summary>
    /// The platform's folders: the user's (ZenmeRix under the application data folder) and the
    /// installed one beside the platform's assembly; each has its Settings folder.
    /// </summary>
    public class ZenmeRixPaths
    {
        private const string STR_Settings = "Settings";
        private static IDXInfoProvider _Provider;
        private static readonly ZenmeRixPaths _Instance = new ZenmeRixPaths();

        public static void SetDXInfoProvider(IDXInfoProvider provider)
        {
            _Provider = provider;
        }

        public static ZenmeRixPaths GetInstance()
        {
            return _Instance;
        }

        /// <summary>
        /// The user's file when it is there, else the installed one.
        /// </summary>
        public string GetSettingsReadPath(string fileName)
        {
            string userFile = GetSettingsWritePath(fileName);
            if (System.IO.File.Exists(userFile))
                return userFile;
            return System.IO.Path.Combine(SettingsInstallPath, fileName);
        }

        public string GetSettingsWritePath(string fileName)
        {
            return System.IO.Path.Combine(System.IO.Path.Combine(UserPath, STR_Settings), fileName);
        }

        public string UserPath
        {
            get { return System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "ZenmeRix"); }
        }

        /// <summary>
        /// The root folder of the disk caches (of parsed files and assemblies): Cache under the user's folder
        /// unless set otherwise; empty leaves caching to the user's folder.
        /// </summary>
        public string CacheStorageRoot
        {
            get { return _CacheStorageRoot ?? System.IO.Path.Combine(UserPath, "Cache"); }
            set { _CacheStorageRoot = value; }
        }
        private string _CacheStorageRoot;

        public string SettingsInstallPath
        {
            get { return System.IO.Path.Combine(InstallPath, STR_Settings); }
        }

        /// <summary>
        /// The installed folder: the one of the platform's assembly.
        /// </summary>
        public string InstallPath
        {
            get { return System.IO.Path.GetDirectoryName(typeof(ZenmeRixPaths).Assembly.Location); }
        }

        /// <summary>
        /// The platform's key under the registry's machine and user roots.
        /// </summary>
        public string RegistryRoot
        {
            get { return @"Software\ZenmeRix"; }
        }
    }

}

namespace DevExpress.SolriNex
{
    /// <summary>
    /// The host's extension manager (which extensions are installed and enabled); the host hands
    /// one in, none stands here.
    /// </summary>
    public interface IExtensionManager
    {
        bool IsExtensionEnabled(string name, string identifier, string author);
        bool IsExtensionInstalled(string name, string identifier, string author);
    }
}

namespace DevExpress.SolriNex.Common.EventsArgs
{
    public class ProjectConfigurationChangedEventArgs : EventArgs
    {
        private readonly string _ProjectName;

        public ProjectConfigurationChangedEventArgs(string projectName, string configurationName)
        {
            _ProjectName = projectName;
        }

        public string ProjectName
        {
            get { return _ProjectName; }
        }
    }
}

namespace DevExpress.SolriNex.Common
{
    /// <summary>A task being timed by the profiling service (StartTask ... EndTask, or its own End).</summary>
    public interface IProfilingTask
    {
        void End();
    }
}

namespace DevExpress.SolriNex.Common.Processing
{
    /// <summary>
    /// Shows the progress of a long search or parse: the host's progress window.
    /// </summary>
    public interface IProcessingViewer
    {
        bool ProcessingAborted { get; }
        void ProcessingStarted(int total);
        void ItemProcessed(object item, int total, int remaining);
        void ProcessingFinished();
    }
}
