/*
 * Holds the DTE object between Initialize and ShutDown and raises solution configuration events on
 * behalf of subclasses. A project configuration change arrives as an IVsHierarchy. Its name
 * property is read, and the project event fires only when a non-empty name is found and a handler
 * is attached.
 */
using System;
using EnvDTE;
using Microsoft.VisualStudio.Shell.Interop;
using DevExpress.ZenmeRix.Win32;
using DevExpress.SolriNex.Common.EventsArgs;

namespace DevExpress.ZenmeRix.Solution
{
	public abstract class SolutionManager
	{
		private DTE _DTE;
		protected DTE DTE
		{
			get { return _DTE; }
		}
		
		protected internal virtual void Initialize(DTE dte)
		{
			_DTE = dte;
		}
		
		protected internal virtual void ShutDown()
		{
			_DTE = null;
		}
		
		public event ActiveConfigurationChangedEventHandler ActiveConfigurationChanged;
		
		public event ProjectCofigurationChangedEventHandler ProjectConfigurationChanged;
		
		#region Internal Helpers
		private String GetHierarchyName(IVsHierarchy pHierarchy)
		{
			if (pHierarchy == null)
				return null;
			
			object objName;
			// Reads the name property through a fixed item id; a failed HRESULT yields null
			// instead of an exception.
			int error = pHierarchy.GetProperty(
				0xFFFFFFFE,
				(int)__VSHPROPID.VSHPROPID_Name,
				out objName);
			
			if (HResult.Failed(error))
				return null;
			
			return (String)objName;
		}

		private void OnProjectConfigurationChanged(String projectName)
		{
			// Skips the event when no name could be read or when nobody subscribed.
			if (String.IsNullOrEmpty(projectName) || 
				(ProjectConfigurationChanged == null))
				return;
			// The configuration part of the args is always passed as an empty string; only the
			// project name is known here.
			ProjectConfigurationChanged(new DevExpress.SolriNex.Common.EventsArgs.ProjectConfigurationChangedEventArgs(projectName, string.Empty));
		}
		#endregion
		
		protected void OnActiveConfigurationChanged(String name)
		{
			// Fires with the name exactly as given, including null or empty, unlike the project
			// event.
			if (ActiveConfigurationChanged != null)
				ActiveConfigurationChanged(name);
		}
		
		protected void OnProjectConfigurationChanged(IVsHierarchy pIVsHierarchy)
		{
			if (pIVsHierarchy == null)
				return;
			
			String projectName = GetHierarchyName(pIVsHierarchy);
			OnProjectConfigurationChanged(projectName);
		}
	}
}
