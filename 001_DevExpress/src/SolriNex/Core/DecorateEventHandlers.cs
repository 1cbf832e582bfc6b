/*
 * Three decoration callbacks, each taking a sender and a matching argument type for code issues,
 * editors or language elements.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void DecorateCodeIssueEventHandler(object sender, DecorateCodeIssueEventArgs args);
    public delegate void DecorateEditorEventHandler(object sender, DecorateEditorEventArgs args);
    public delegate void DecorateLanguageElementEventHandler(object sender, DecorateLanguageElementEventArgs args);
}
