/*
 * Raises tile events to plug-ins. Each On method wraps the tile, plus the editor args where given,
 * in a new event-args object and fires the matching event with the hub as sender, doing nothing
 * when no handler is attached. The Handles properties report whether any handler is attached to
 * each event, so that state can be read without raising anything.
 */
using System.ComponentModel;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Core.EditorCommands;
using DevExpress.SolriNex.Core.PlugInCore;
using DevExpress.SolriNex.Diagnostics;

namespace DevExpress.SolriNex.Core {
    [ToolboxItem(false)]
    public partial class CoreEventHub : Component {

		#region TILESET

        [Description( "Occurs when the mouse is over a Tile located inside a TextView. Provides an opportunity for plug-ins to change the cursor." )]
		[Category( "Tiles" )]
        public event TileSetCursorEventHandler TileSetCursor;        

        [Category("Tiles"), Description("Occurs when the mouse double-clicks on a Tile located inside a TextView. Provides an opportunity for plug-ins to respond to double-clicks in their Tiles.")]
        public event TileMouseEventHandler TileDoubleClick;

        [Category("Tiles"), Description("Occurs when the mouse clicked on a Tile located inside a TextView. Provides an opportunity for plug-ins to respond to clicks in their Tiles.")]
        public event TileMouseEventHandler TileMouseDown;

		[Description( "Occurs when the mouse enters a Tile. Provides an opportunity for plug-ins to invalidate (and later repaint) their Tiles." )]
        [Category("Tiles")]
        public event TileEventHandler TileMouseEnter;

		[Description("Occurs when the mouse leaves a Tile. Provides an opportunity for plug-ins to invalidate (and later repaint) their Tiles.")]
		[Category( "Tiles" )]
        public event TileEventHandler TileMouseLeave;

        internal virtual void OnTileSetCursor(Tile tile, EditorSetCursorEventArgs ea) {
            if(TileSetCursor != null)
                TileSetCursor(this, new TileSetCursorEventArgs(tile, ea));
        }
        /// <summary>
        /// The double-click and mouse-down raisers are public and virtual, so subclasses can
        /// override them and outside code can call them. The enter and leave raisers are internal
        /// and pass only the tile, without editor mouse data.
        /// </summary>
        public virtual void OnTileDoubleClick(Tile tile, EditorMouseEventArgs ea) {
            if(TileDoubleClick != null)
                TileDoubleClick(this, new TileMouseEventArgs(tile, ea));
        }
        public virtual void OnTileMouseDown(Tile tile, EditorMouseEventArgs ea) {
            if(TileMouseDown != null)
                TileMouseDown(this, new TileMouseEventArgs(tile, ea));
        }
        internal void OnTileMouseEnter(Tile tile) {
            if(TileMouseEnter != null)
                TileMouseEnter(this, new TileEventArgs(tile));
        }
        internal void OnTileMouseLeave(Tile tile) {
            if(TileMouseLeave != null)
                TileMouseLeave(this, new TileEventArgs(tile));
        }
        /// <summary>
        /// Each flag compares the event's delegate to null, so it is true as soon as one handler is
        /// subscribed.
        /// </summary>
        internal bool HandlesTileMouseDown { get { return TileMouseDown != null; } }
        internal bool HandlesTileDoubleClick { get { return TileDoubleClick != null; } }
        internal bool HandlesTileSetCursor { get { return TileSetCursor != null; } }
        internal bool HandlesTileMouseEnter { get { return TileMouseEnter != null; } }
        internal bool HandlesTileMouseLeave { get { return TileMouseLeave != null; } }
        /// <summary>
        /// This flag covers the TileVisual hover event, the only TileVisual event given a flag
        /// here.
        /// </summary>
        internal bool HandlesTileVisualMouseHover { get { return TileVisualMouseHover != null; } }

        #endregion
    }
}
