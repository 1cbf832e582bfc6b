/*
 * Holds a solution configuration name that is fixed at construction; the type does not derive from
 * EventArgs.
 */
namespace DevExpress.SolriNex.Core
{
	public class SolutionConfigurationChangedEventArgs
	{
		private string _ConfigurationName;
		internal SolutionConfigurationChangedEventArgs(string configurationName)
			: base()
		{
			_ConfigurationName = configurationName;
		}
		public string ConfigurationName { get { return _ConfigurationName; } }
	}
}
