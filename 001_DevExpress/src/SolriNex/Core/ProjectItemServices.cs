/*
 * Registers as the "ProjectItems" service and returns the DTE project item behind the active
 * document, or null when no document is active.
 */
using DevExpress.SolriNex.Common;
using EnvDTE;
using DevExpress.SolriNex.Diagnostics.Core;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public sealed class ProjectItemServices : Service
	{
		internal ProjectItemServices()
            : base()
		{
		}

		protected internal override string Name
		{ get { return "ProjectItems"; } }

		#region Documents

		public ProjectItem Active
		{
			get
			{
				Document activeDocument = SolriNex.Documents.Active;
                if (activeDocument == null)
                    return null;
                return activeDocument.ProjectItem;
			}
		}


		#endregion
	}
}
