/*
 * Wraps a Visual Studio language project so that references can be found, added and removed, and
 * forwards the project's import and reference change events to EventNexus. The constructor keeps
 * the automation object and hooks events, and Dispose with disposing true unhooks them. Each
 * handler logs the change and then raises the matching EventNexus event, wrapping references in a
 * VSReference tied to this project.
 */
using System;
using EnvDTE;
using VSLangProj;
using VSLangProj80;
using DevExpress.SolriNex.Diagnostics;
using DevExpress.ZenmeRix.PackageInfo;

namespace DevExpress.SolriNex.Core
{
	public partial class VSProject : Project
	{
		private VSLangProj.VSProject		_VSProjectObject;
		private bool						_EventsHooked;
		private VSLangProj.ImportsEvents	_ImportsEvents;
		private VSLangProj.ReferencesEvents	_ReferencesEvents;

		protected internal VSProject(EnvDTE.Project project)
			: base(project)
		{
			_VSProjectObject = project.Object as VSLangProj.VSProject;
			HookEvents();
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
				UnhookEvents();
		}

		void ehImportsEvents_ImportAdded(string bstrImport)
		{
			Diagnostics.Core.Log.SendMsg("Import added: {0}", bstrImport);
			EventNexus.OnImportAdded(new ImportEventArgs(this, bstrImport));
		}

		void ehImportsEvents_ImportRemoved(string bstrImport)
		{
			Diagnostics.Core.Log.SendMsg("Import removed: {0}", bstrImport);
			EventNexus.OnImportRemoved(new ImportEventArgs(this, bstrImport));
		}

		void ehReferenceAdded(VSLangProj.Reference pReference)
		{
			Diagnostics.Core.Log.SendMsg("Reference added: {0}", pReference.Name);
			EventNexus.OnReferenceAdded(new ReferenceEventArgs(new VSReference(this, pReference)));
		}
		void ehReferenceChanged(VSLangProj.Reference pReference)
		{
			Diagnostics.Core.Log.SendMsg("Reference changed: {0}", pReference.Name);
			EventNexus.OnReferenceChanged(new ReferenceEventArgs(new VSReference(this, pReference)));
		}
		void ehReferenceRemoved(VSLangProj.Reference pReference)
		{
			Diagnostics.Core.Log.SendMsg("Reference removed: {0}", pReference.Name);
			EventNexus.OnReferenceRemoved(new ReferenceEventArgs(new VSReference(this, pReference)));
		}

		internal VSLangProj.VSProject VSProjectObject { get { return _VSProjectObject; } }

		/// <summary>
		/// Looks the reference up by name first, so an existing one is reused rather than added
		/// twice. Only a newly added reference gets CopyLocal set to false; a found one keeps its
		/// setting. Returns null only if neither the lookup nor the add produced a reference.
		/// </summary>
		public override Reference AddReference(string assemblyName)
		{
			VSLangProj.Reference reference = _VSProjectObject.References.Find(assemblyName);
			if (reference == null)
			{
				reference = _VSProjectObject.References.Add(assemblyName);
				if (reference != null)
					reference.CopyLocal = false;
			}
			if (reference == null)
				return null;
			return new VSReference(this, reference);
		}

		/// <summary>
		/// Returns null when the solution has no project of that name; otherwise the project name
		/// also serves as the key for the reference lookup.
		/// </summary>
		public Reference AddProjectReference(string projectName)
		{
			EnvDTE.Project projectObject = SolriNex.Solution.FindEnvDTEProject(projectName);
			if (projectObject == null)
				return null;

			VSLangProj.Reference reference = _VSProjectObject.References.Find(projectName);
			if (reference == null)
			{
				// A failing AddProject is logged with a stack trace and swallowed, which leaves
				// reference null so the method returns null.
				try
				{
					reference = _VSProjectObject.References.AddProject(projectObject);
				}
				catch
				{
					Diagnostics.Core.Log.SendErrorWithStackTrace(string.Format("Could not add a {0} project reference to {1}.", projectName, Name));
				}
				if (reference != null)
					reference.CopyLocal = false;
			}
			if (reference == null)
				return null;
			return new VSReference(this, reference);
		}

		public void RemoveReference(string assemblyName)
		{
			VSLangProj.Reference reference = _VSProjectObject.References.Find(assemblyName);
			if (reference != null)
				reference.Remove();
		}

		/// <summary>
		/// Does nothing when the named project is no longer in the solution, even if a reference of
		/// that name remains.
		/// </summary>
		public void RemoveProjectReference(string projectName)
		{
			EnvDTE.Project projectObject = SolriNex.Solution.FindEnvDTEProject(projectName);
			if (projectObject == null)
				return;

			VSLangProj.Reference reference = _VSProjectObject.References.Find(projectName);
			if (reference != null)
				reference.Remove();
		}

		/// <summary>
		/// Any failure while reading the property, such as a missing item or a null value, gives an
		/// empty string; OutputPath below does the same for the active configuration.
		/// </summary>
		public string OutputFileName
		{
			get
			{
				try { return ProjectObject.Properties.Item("OutputFileName").Value.ToString(); }
				catch { return string.Empty; }
			}
		}

		public string OutputPath
		{
			get
			{
				try { return ProjectObject.ConfigurationManager.ActiveConfiguration.Properties.Item("OutputPath").Value.ToString(); }
				catch { return string.Empty; }
			}
		}
	}
}
