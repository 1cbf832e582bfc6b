/*
 * Wraps an EnvDTE Project for project events; the parameterless constructor leaves it null, and
 * SetValues or ClearValues refill or empty an existing instance.
 */
using System;
using EnvDTE;
namespace DevExpress.SolriNex.Core
{
	public class ProjectEventArgs : EventArgs
	{
		private Project _Project;

		internal ProjectEventArgs() : base()
		{
			ClearValues();
		}
		internal ProjectEventArgs(Project project) : base()
		{
			SetValues(project);
		}
		protected internal void ClearValues()
		{
			_Project = null;
		}

		protected internal void SetValues(Project project)
		{
			_Project = project;
		}
		public Project Project
		{
			get { return _Project; }
		}
	}
}
