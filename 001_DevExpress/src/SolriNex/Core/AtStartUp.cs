/*
 * Startup choices; Unknown is minus one, so the remaining values number from zero.
 */
namespace DevExpress.SolriNex.Core
{
    public enum AtStartUp
    {
        Unknown = -1, 
        ShowStartPage,
        LoadLastSolution,  
        ShowOpenProjectDialog, 
        ShowNewProjectDialog,
        EmptyEnvironment,
        OpenHomePage,
    }

}
