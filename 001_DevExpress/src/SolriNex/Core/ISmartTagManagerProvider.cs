/*
 * Factory contract whose Create method returns an ISmartTagManager.
 */
namespace DevExpress.SolriNex.Core
{
    public interface ISmartTagManagerProvider
    {
        ISmartTagManager Create();
    }
}
