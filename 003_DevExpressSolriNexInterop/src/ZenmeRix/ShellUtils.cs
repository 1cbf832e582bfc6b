using Microsoft.VisualStudio.Shell.Interop;

namespace DevExpress.ZenmeRix.Interop
{
    /// <summary>
    /// What the plug-in core reads of the host's shell.
    /// </summary>
    public static class ShellUtils
    {
        /// <summary>
        /// The registry key (under the local machine's) that the host keeps its settings under; empty when
        /// there is no shell to ask or it doesn't say.
        /// </summary>
        public static string GetRegistryRoot()
        {
            IVsShell shell = VisualStudioServices.Query<SVsShell, IVsShell>();
            object root;
            if (shell == null || shell.GetProperty((int)__VSSPROPID.VSSPROPID_VirtualRegistryRoot, out root) < 0)
                return string.Empty;
            return root as string ?? string.Empty;
        }
    }
}
