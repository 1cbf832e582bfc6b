/*
 * Relays project engine notifications about reference and project item changes to EventNexus.
 * HookEvents registers this monitor as the listener and UnHookEvents removes it, and each logs a
 * failure instead of throwing. Reference notifications are first wrapped in ReferenceEventArgs
 * built around a VSReference for the owning project, while project item notifications are
 * forwarded unwrapped.
 */
using System;
using DevExpress.SolriNex.VSCore;
using DevExpress.ZenmeRix.VCProjectInfo;

namespace DevExpress.SolriNex.Core
{
	internal sealed class VCProjectEngineEventsMonitor : Monitor, IVCProjectEngineEventsListener
	{
		protected internal override void InitializeMonitor(InitializeCause cause)
		{
		}
		protected internal override void FinalizeMonitor(FinalizeCause cause)
		{
		}

		protected internal override string Name
		{
			get { return "VCProjectEngineEventsMonitor"; }
		}

		/// <summary>
		/// Yields empty arguments when the reference is null or its containing project maps to no
		/// known Project. Otherwise it yields arguments around a new VSReference, and it returns
		/// null after a logged exception.
		/// </summary>
		private ReferenceEventArgs GetReferenceEventArgs(VSLangProj.Reference reference)
		{
			try
			{
				ReferenceEventArgs result = new ReferenceEventArgs();
				if (reference == null) return result;
				Project project = SolriNex.Project.GetProject(reference.ContainingProject);
				if (project == null) return result;

				VSReference vsReference = new VSReference(project, reference);
				result = new ReferenceEventArgs(vsReference);

				return result;
			}
			catch (Exception ex)
			{
				Diagnostics.Core.Log.SendException(ex);
			}
			return null;
		}

		internal void HookEvents()
		{
			try
			{
				Manager.VCProject.HookEvents(this);
			}
			catch (Exception ex)
			{
				Diagnostics.Core.Log.SendException(ex);
			}
		}

		internal void UnHookEvents()
		{
			try
			{
				Manager.VCProject.UnhookEvents();
			}
			catch (Exception ex)
			{
				Diagnostics.Core.Log.SendException(ex);
			}
		}

		#region IVCProjectEngineEventsListener Members

		/// <summary>
		/// Both reference handlers pass on whatever GetReferenceEventArgs returned, including empty
		/// or null arguments.
		/// </summary>
		void IVCProjectEngineEventsListener.ReferenceAdded(VSLangProj.Reference reference)
		{
			EventNexus.OnReferenceAdded(GetReferenceEventArgs(reference));
		}
		void IVCProjectEngineEventsListener.ReferenceRemoved(VSLangProj.Reference reference)
		{
			EventNexus.OnReferenceRemoved(GetReferenceEventArgs(reference));
		}


		void IVCProjectEngineEventsListener.ProjectItemAdded(EnvDTE.ProjectItem projectItem)
		{
			EventNexus.OnProjectItemAdded(projectItem);
		}
		void IVCProjectEngineEventsListener.ProjectItemRemoved(EnvDTE.ProjectItem projectItem)
		{
			EventNexus.OnProjectItemRemoved(projectItem);
		}
		void IVCProjectEngineEventsListener.ProjectItemMoved(EnvDTE.ProjectItem projectItem)
		{
		}
		void IVCProjectEngineEventsListener.ProjectItemRenamed(EnvDTE.ProjectItem projectItem, string oldName)
		{
			EventNexus.OnProjectItemRenamed(projectItem, oldName);
		}

		#endregion
	}
}
