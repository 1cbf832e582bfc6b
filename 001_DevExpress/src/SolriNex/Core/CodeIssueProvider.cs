/*
 * A provider component that leaves the finding of code issues to handlers of its CheckCodeIssues
 * event. It asks LanguageSupported handlers which languages it serves. A host first calls
 * IsLanguageSupported, then GetCodeIssues with either a scope or a prepared args object.
 * Registration, naming and the Enabled state come from PlugInExtension through ProviderBase.
 */
using System.Collections.Generic;
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    [ToolboxItem(false)]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public class CodeIssueProvider : ProviderBase
    {
        #region Public Events
        [Category("CodeIssue"), Description("Handle this optional event if you want to restrict your code issue to one or more programming languages.If you do not handle this event, your code issue provider will be available in all programming languages.")]
        public event LanguageSupportedEventHandler LanguageSupported;
        [Category("CodeIssue"),
        Description("Handle this event to process a file and search for code issues. Use the Scope property of the passed-in event args (Scope usually points to an ISourceFile) to search that scope for issues.")]
        public event CheckCodeIssuesEventHandler CheckCodeIssues;
        #endregion
        #region Private fields
        /// <summary>
        /// A container owned by this component and disposed in Dispose, separate from any container
        /// that the component was added to.
        /// </summary>
        private System.ComponentModel.Container components;
        private CodeIssueType _DefaultIssueType;
        #endregion
        #region Constructors / Destructors
        public CodeIssueProvider()
            : this(null)
        {
        }
        /// <summary>
        /// A null container is allowed here; the component is then simply not added to any
        /// container.
        /// </summary>
        public CodeIssueProvider(IContainer container)
            : base()
        {
            if (container != null)
            {
                container.Add(this);
            }
            InitializeComponent();
        }
        #endregion

        void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
        }
        #region Overriden methods
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion

        #region Protected Properties

        protected internal override string ExtensionCategory
        {
            get { return "CodeIssue"; }
        }
        #endregion

        #region Public methods

        /// <summary>
        /// Handled is set to true before the event is raised, so with no handler every language is
        /// supported. A handler refuses a language by setting Handled to false. The args object is
        /// the single instance reused by ProviderBase.
        /// </summary>
        public override bool IsLanguageSupported(string languageID)
        {
            LanguageSupportedEventArgs ea = GetLanguageSupportedArgs(languageID);
            ea.Handled = true;
            if(LanguageSupported != null)
                LanguageSupported(ea);
            return ea.Handled;
        }

        /// <summary>
        /// Returns null rather than an empty sequence when the scope is null or no handler is
        /// attached. Otherwise it returns whatever the handlers added to a fresh args object.
        /// </summary>
        public IEnumerable<CodeIssue> GetCodeIssues(IElement scope)
        {
            if (scope == null)
                return null;
            if (CheckCodeIssues == null)
                return null;
            CheckCodeIssuesEventArgs ea = new CheckCodeIssuesEventArgs(this, scope);
            CheckCodeIssues(this, ea);
            return ea.Issues;
        }
        /// <summary>
        /// ClearIssues runs in finally, after ea.Issues has been read and also when a handler
        /// throws. The caller's args object is therefore left without issues for its next use.
        /// </summary>
        public IEnumerable<CodeIssue> GetCodeIssues(CheckCodeIssuesEventArgs ea)
        {
            if (ea == null)
                return null;
            if (CheckCodeIssues == null)
                return null;
            try
            {
                CheckCodeIssues(this, ea);
                return ea.Issues;
            }
            finally
            {
                ea.ClearIssues();
            }
        }
        #endregion
        #region Public Properties

        /// <summary>
        /// Only stored here; nothing in this class reads it.
        /// </summary>
        public CodeIssueType DefaultIssueType
        {
            get { return _DefaultIssueType; }
            set { _DefaultIssueType = value; }
        }
        #endregion
    }
}
