/*
 * A toolbox-visible code issue provider that can only be created with a container, which it passes
 * to the base constructor.
 */
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    [ToolboxItem(true)]
    public class IssueProvider : CodeIssueProvider
    {
        public IssueProvider(IContainer container)
            : base(container)
        {
        }
    }
}
