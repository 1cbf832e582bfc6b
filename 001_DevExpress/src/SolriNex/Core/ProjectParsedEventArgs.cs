/*
 * Carries a ProjectElement, fixed at construction, as the read-only Project of an event.
 */
using System;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public class ProjectParsedEventArgs : EventArgs
	{
		private ProjectElement _Project;
		public ProjectParsedEventArgs(ProjectElement project)
		{
			_Project = project;
		}
		public ProjectElement Project
		{
			get { return _Project; }
		}
	}
}
