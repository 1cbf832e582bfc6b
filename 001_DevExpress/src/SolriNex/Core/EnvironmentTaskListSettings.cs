/*
 * Exposes the Environment > TaskList options as properties over the inherited GetPropertyValue and
 * SetPropertyValue, each tied to one fixed property name.
 */
using System;
using Microsoft.VisualStudio.Shell.Interop;
using EnvDTE;
using EnvDTE80;

namespace DevExpress.SolriNex.Core
{
    public class EnvironmentTaskListSettings : VSSettings
    {
        internal EnvironmentTaskListSettings() : base()
        {
        }
        protected override string Category { get { return "Environment"; } }
        protected override string Page { get { return "TaskList"; } }

        public bool ConfirmTaskDeletion
        {
            get { return (bool)GetPropertyValue("ConfirmTaskDeletion"); }
            set { SetPropertyValue("ConfirmTaskDeletion", value); }
        }
        public bool WarnOnAddingHiddenItem
        {
            get { return (bool)GetPropertyValue("WarnOnAddingHiddenItem"); }
            set { SetPropertyValue("WarnOnAddingHiddenItem", value); }
        }
        /// <summary>
        /// Typed as object with no cast, so whatever GetPropertyValue returns, including null,
        /// passes through unchanged in both directions.
        /// </summary>
        public object CommentTokens
        {
            get { return GetPropertyValue("CommentTokens"); }
            set { SetPropertyValue("CommentTokens", value); }
        }
    }
}
