using DevExpress.SolriNex.Structure.Tracking;
using System.ComponentModel;
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraEditors;
using DevExpress.SolriNex.Core.EditorCommands;
using DevExpress.SolriNex.Core.PlugInCore;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Core.TileSupport;
using DevExpress.SolriNex.Diagnostics;
using DevExpress.SolriNex.Core.TileVisualSupport;
namespace DevExpress.SolriNex.Core
{
    public partial class CoreEventHub
    {
        /// <summary>
        /// The new tile's owner is this hub, so TileIsOurs returns true for it.
        /// </summary>
        public virtual Tile NewTile(Rectangle bounds, object obj)
        {
            return new Tile(this, bounds, obj);
        }
        /// <summary>
        /// A null tile is never ours.
        /// </summary>
        public virtual bool TileIsOurs(Tile tile)
        {
            return tile != null && tile.Owner == this;
        }

        /// <summary>
        /// Occurs when the mouse double-clicks on a Tile located inside a TextView. Provides an opportunity for plug-ins to respond to double-clicks in their Tiles. 
        /// </summary>
        [Category("TileVisuals"), Description("Occurs when the mouse double-clicks on a Tile located inside a TextView. Provides an opportunity for plug-ins to respond to double-clicks in their Tiles.")]
        public event TileVisualMouseEventHandler TileVisualDoubleClick;
      
        /// <summary>
        /// Occurs when the mouse clicked on a Tile located inside a TextView. Provides an opportunity for plug-ins to respond to clicks in their Tiles.
        /// </summary>
        [Category("TileVisuals"), Description("Occurs when the mouse clicked on a Tile located inside a TextView. Provides an opportunity for plug-ins to respond to clicks in their Tiles.")]
        public event TileVisualMouseEventHandler TileVisualMouseDown;

        /// <summary>
        /// Occurs when the mouse enters a Tile.
        /// </summary>
        [Category("TileVisuals"), Description("Occurs when the mouse enters a Tile.")]
        public event TileVisualMouseEventHandler TileVisualMouseEnter;

        /// <summary>
        /// Occurs when the mouse leaves a Tile.
        /// </summary>
        [Category("TileVisuals"), Description("Occurs when the mouse leaves a Tile.")]
        public event TileVisualMouseEventHandler TileVisualMouseLeave;

        /// <summary>
        /// Occurs when the mouse move over a Tile. 
        /// </summary>
        [Description("Occurs when the mouse move over a Tile."), Category("TileVisuals")]
        public event TileVisualMouseEventHandler TileVisualMouseMove;

        /// <summary>
        /// Occurs when any mouse button is released over this Tile. 
        /// </summary>
        [Category("TileVisuals"), Description("Occurs when any mouse button is released over this Tile.")]
        public event TileVisualMouseEventHandler TileVisualMouseUp;        

        /// <summary>
        /// Occurs when the mouse remains stationary inside of this Tile for an amount of time. 
        /// </summary>
        [Category("TileVisuals"), Description("Occurs when the mouse remains stationary inside of this Tile for an amount of time.")]
        public event TileVisualEventHandler TileVisualMouseHover;

        /// <summary>
        /// The ea argument is wrapped together with the tile. Each handler gets this hub as sender,
        /// not the tile.
        /// </summary>
        internal virtual void OnTileVisualDoubleClick(DevExpress.ZenmeRix.Adornments.TileVisual tile, EditorMouseEventArgs ea)
        {
            if (TileVisualDoubleClick != null)
                TileVisualDoubleClick(this, new TileVisualMouseEventArgs(tile, ea));
        }
        internal virtual void OnTileVisualMouseDown(DevExpress.ZenmeRix.Adornments.TileVisual tile, EditorMouseEventArgs ea)
        {
            if (TileVisualMouseDown != null)
                TileVisualMouseDown(this, new TileVisualMouseEventArgs(tile, ea));
        }
        internal void OnTileVisualMouseEnter(DevExpress.ZenmeRix.Adornments.TileVisual tile, EditorMouseEventArgs ea)
        {
            if (TileVisualMouseEnter != null)
                TileVisualMouseEnter(this, new TileVisualMouseEventArgs(tile, ea));
        }
        internal void OnTileVisualMouseLeave(DevExpress.ZenmeRix.Adornments.TileVisual tile, EditorMouseEventArgs ea)
        {
            if (TileVisualMouseLeave != null)
                TileVisualMouseLeave(this, new TileVisualMouseEventArgs(tile, ea));
        }

        internal void OnTileVisualMouseMove(DevExpress.ZenmeRix.Adornments.TileVisual tile, EditorMouseEventArgs ea)
        {
            if (TileVisualMouseMove != null)
                TileVisualMouseMove(this, new TileVisualMouseEventArgs(tile, ea));
        }
        
        internal void OnTileVisualMouseUp(DevExpress.ZenmeRix.Adornments.TileVisual tile, EditorMouseEventArgs ea)
        {
            if (TileVisualMouseUp != null)
                TileVisualMouseUp(this, new TileVisualMouseEventArgs(tile, ea));
        }
        /// <summary>
        /// Unlike the other tile visual raisers, this passes the tile visual itself as sender and
        /// forwards ea unchanged.
        /// </summary>
        internal void OnMouseHover(DevExpress.ZenmeRix.Adornments.TileVisual sender, TileVisualEventArgs ea)
        {
            if (TileVisualMouseHover != null)
                TileVisualMouseHover(sender, ea);
        }
        /// <summary>
        /// Tile visuals are matched by their Master, while Tiles are matched by their Owner.
        /// </summary>
        public virtual bool TileVisualIsOurs(DevExpress.ZenmeRix.Adornments.TileVisual tile){return tile != null && tile.Master == this;}
    }
}
