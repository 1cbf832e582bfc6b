/*
 * Exposes the Environment > ProjectsAndSolution options as typed properties. Each getter passes a
 * fixed name to the inherited GetPropertyValue and casts the result, and each setter hands the
 * same name and value to SetPropertyValue.
 */
using System;
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
    public class EnvironmentProjectsAndSolutionSettings : VSSettings
    {
        internal EnvironmentProjectsAndSolutionSettings() : base()
        {
        }
        protected override string Category { get { return "Environment"; } }
        protected override string Page { get { return "ProjectsAndSolution"; } }

        public string ProjectsLocation
        {
            get { return (string)GetPropertyValue("ProjectsLocation"); }
            set { SetPropertyValue("ProjectsLocation", value); }
        }
        public bool ShowOutputWindowBeforeBuild
        {
            get { return (bool)GetPropertyValue("ShowOutputWindowBeforeBuild"); }
            set { SetPropertyValue("ShowOutputWindowBeforeBuild", value); }
        }
        public bool ShowTaskListAfterBuild
        {
            get { return (bool)GetPropertyValue("ShowTaskListAfterBuild"); }
            set { SetPropertyValue("ShowTaskListAfterBuild", value); }
        }
        public vsSaveChanges OnRunOrPreview
        {
            // The getter casts the returned object to the EnvDTE vsSaveChanges enum; the setter
            // passes the enum value on unchanged.
            get { return (vsSaveChanges)GetPropertyValue("OnRunOrPreview"); }
            set { SetPropertyValue("OnRunOrPreview", value); }
        }
    }
}
