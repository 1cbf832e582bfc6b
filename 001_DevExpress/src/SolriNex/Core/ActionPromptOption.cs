/*
 * Three-way choice between the default behaviour, prompting the user, and not prompting.
 */
namespace DevExpress.SolriNex.Core
{
    public enum ActionPromptOption
    {
        Default,
        PromptUser,
        DoNotPrompt
    }
}
