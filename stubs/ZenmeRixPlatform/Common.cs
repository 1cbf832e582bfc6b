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
        Error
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

    public static class ZenmeRixPaths
    {
        private static IDXInfoProvider _Provider;

        public static void SetDXInfoProvider(IDXInfoProvider provider)
        {
            _Provider = provider;
        }
    }

    public interface IExtensionManager
    {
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
    /// <summary>How a service item is loaded when first asked for (ILoaderService.Demand).</summary>
    public enum DemandType
    {
        Lazy
    }

    /// <summary>A task being timed by the profiling service (StartTask ... EndTask).</summary>
    public interface IProfilingTask
    {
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
