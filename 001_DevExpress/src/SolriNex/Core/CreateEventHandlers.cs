/*
 * Two creation callbacks, each receiving only its own event arguments.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void CreateLanguageElementEventHandler(CreateLanguageElementEventArgs ea);
    public delegate void CreateTileEventHandler(CreateTileEventArgs ea);
}
