/*
 * Listens for reference changes on web site projects and raises them through EventNexus as
 * ReferenceEventArgs around a WebSiteReference built from the reported info. Hooking and unhooking
 * happen per project and are skipped for null projects and for projects the web project manager
 * does not recognize.
 */
using System;
using DevExpress.SolriNex.VSCore;
using DevExpress.ZenmeRix.WebProjectInfo;

namespace DevExpress.SolriNex.Core
{
	public class WebSiteEventsListener : IWebSiteProjectEngineEventsListener
	{
		public WebSiteEventsListener()
		{
		}
		/// <summary>
		/// Copies the name, full path and strong name onto the new reference, plus the referenced
		/// project's full name when there is one. After a logged exception it returns null, which
		/// both handlers pass on unchanged.
		/// </summary>
		private ReferenceEventArgs GetReferenceEventArgs(WebSiteReferenceInfo reference)
		{
			try
			{
				Project project = SolriNex.Project.GetProject(reference.Project);
				WebSiteReference result = new WebSiteReference(project);
				result.ReferenceInfo = reference;
				result.SetName(reference.Name);
				result.SetPath(reference.FullPath);
				result.StrongNameString = reference.StrongName;
				if (reference.ReferencedProject != null)
					result.SourceProjectFullName = reference.ReferencedProject.FullName;

				ReferenceEventArgs args = new ReferenceEventArgs(result);
				return args;
			}
			catch (Exception ex)
			{
				Diagnostics.Core.Log.SendException(ex);
			}
			return null;
		}

		public void HookWebSiteEvents(Project project)
		{
			if (project == null)
				return;
			if (!Manager.WebProject.IsWebProject(project.ProjectObject))
				return;
			Manager.WebProject.HookEvents(project.ProjectObject, this);
		}

		public void UnhookWebSiteEvents(Project project)
		{
			if (project == null)
				return;
			if (!Manager.WebProject.IsWebProject(project.ProjectObject))
				return;
			Manager.WebProject.UnhookEvents(project.ProjectObject);
		}

		#region IWebSiteProjectEngineEventsListener Members

		public void ReferenceAdded(WebSiteReferenceInfo reference)
		{
			ReferenceEventArgs args = GetReferenceEventArgs(reference);
			EventNexus.OnReferenceAdded(args);
		}

		public void ReferenceRemoved(WebSiteReferenceInfo reference)
		{
			ReferenceEventArgs args = GetReferenceEventArgs(reference);
			EventNexus.OnReferenceRemoved(args);
		}

		#endregion
	}
}
