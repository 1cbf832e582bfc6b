/*
 * Before and after callbacks for template expansion and for text expansion, each taking only its
 * own argument type.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void AfterTemplateExpandEventHandler(AfterTemplateExpandEventArgs ea);
    public delegate void AfterTextExpansionEventHandler(AfterTextExpansionEventArgs ea);
    public delegate void BeforeTemplateExpandEventHandler(BeforeTemplateExpandEventArgs ea);
    public delegate void BeforeTextExpansionEventHandler(BeforeTextExpansionEventArgs ea);
}
