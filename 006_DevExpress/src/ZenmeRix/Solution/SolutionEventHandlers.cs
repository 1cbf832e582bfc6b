/*
 * Two delegate signatures: one passes a configuration's name, the other a
 * ProjectConfigurationChangedEventArgs.
 */
using DevExpress.SolriNex.Common.EventsArgs;

namespace DevExpress.ZenmeRix.Solution
{
    public delegate void ActiveConfigurationChangedEventHandler(string name);
    public delegate void ProjectCofigurationChangedEventHandler(ProjectConfigurationChangedEventArgs ea);
}
