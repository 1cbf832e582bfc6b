using DX = DevExpress;
using DXC = DevExpress.ZenmeRix;
using DXA = DevExpress.ZenmeRix.Adornments;
using DXAP = DevExpress.ZenmeRix.Adornments.Painters;
using DXB = DevExpress.ZenmeRix.Base;
using DXBC = DevExpress.ZenmeRix.Base.Controls;
using DXBL = DevExpress.ZenmeRix.Base.Localization;
using DXBP = DevExpress.ZenmeRix.Base.Providers;
using DXBS = DevExpress.ZenmeRix.Base.Services;
using DXBSI = DevExpress.ZenmeRix.Base.Services.Implementation;
using DXCV = DevExpress.ZenmeRix.Controls.View;
using DXCP = DevExpress.ZenmeRix.Platform;
using DXCPD = DevExpress.ZenmeRix.Platform.Drawing;
using DXCPF = DevExpress.ZenmeRix.Platform.Forms;
using DXCSIF = DevExpress.ZenmeRix.Services.Implementation.Forms;
using DXCXT = DevExpress.ZenmeRix.Controls.XtraTreeList;
using DXP = DevExpress.SolriNex.Core;
using System;

namespace DevExpress.ZenmeRix.Adornments
{
    /// <summary>
    /// Abstract document adornment under the "Tiles" feature that holds an event hub and an
    /// arbitrary object. When a view adornment registered for it is a TileVisual, it passes the
    /// view, hub and object to the visual and subscribes to six of the visual's mouse events. Each
    /// event is re-raised through a virtual On* method as this tile's own public event. Subclasses
    /// can override those methods; calling the base implementation keeps the public events firing.
    /// </summary>
    public abstract class TextDocumentTile : TextDocumentAdornment
    {
        private const string STR_TilesFeature = "Tiles";
        private DXP.CoreEventHub _Master;
        private object _Object;

        /// <summary>
        /// Single-point tile: start and end are the same point and no object is attached.
        /// </summary>
        public TextDocumentTile(DXP.DocPoint point, DXP.CoreEventHub master)
            : this(point, point, master, null)
        {
        }
        public TextDocumentTile(DXP.DocPoint start, DXP.DocPoint end, DXP.CoreEventHub master, object obj)
            : base(STR_TilesFeature, start, end)
        {
            _Master = master;
            _Object = obj;
        }

        /// <summary>
        /// The lambdas are not stored, so these subscriptions cannot be removed here, and hooking
        /// the same visual twice would relay each event twice.
        /// </summary>
        private void HookEvents(TileVisual adornment)
        {
            adornment.MouseDown += (ea) => OnMouseDown(ea);
            adornment.MouseEnter += (ea) => OnMouseEnter(ea);
            adornment.MouseLeave += (ea) => OnMouseLeave(ea);
            adornment.MouseMove += (ea) => OnMouseMove(ea);
            adornment.MouseUp += (ea) => OnMouseUp(ea);
            adornment.MouseDoubleClick += (ea) => OnDoubleClick(ea);
        }
        protected override void OnRegisterAdornmentForView(TextViewAdornment adornment, DXP.TextView view)
        {
            base.OnRegisterAdornmentForView(adornment, view);
            TileVisual visual = adornment as TileVisual;
            // Adornments that are not TileVisual get only the base registration, with no values
            // and no event relay.
            if (visual == null) return;

            // Passes the values current at registration; setting Object later is not pushed to
            // visuals this class has already registered.
            visual.SetValues(view, Master, Object);
            HookEvents(visual);
        }
        /// <summary>
        /// Raises the public event only when it has subscribers, and only while overrides still
        /// call this base implementation.
        /// </summary>
        public virtual void OnMouseEnter(DXP.EditorMouseEventArgs ea)
        {
            if (MouseEnter != null) MouseEnter(ea);
        }
        public virtual void OnMouseDown(DXP.EditorMouseEventArgs ea)
        {
            if (MouseDown != null) MouseDown(ea);
        }
        public virtual void OnMouseLeave(DXP.EditorMouseEventArgs ea)
        {
            if (MouseLeave != null) MouseLeave(ea);
        }
        public virtual void OnMouseMove(DXP.EditorMouseEventArgs ea)
        {
            if (MouseMove != null) MouseMove(ea);
        }
        public virtual void OnMouseUp(DXP.EditorMouseEventArgs ea)
        {
            if (MouseUp != null) MouseUp(ea);
        }
        public virtual void OnDoubleClick(DXP.EditorMouseEventArgs ea)
        {
            if (MouseDoubleClick != null) MouseDoubleClick(ea);
        }

        public DXP.CoreEventHub Master
        {
            get
            {
                return _Master;
            }
        }
        public object Object
        {
            get
            {
                return _Object;
            }
            set
            {
                _Object = value;
            }
        }

        public event DXP.EditorMouseEventHandler MouseDown;
        public event DXP.EditorMouseEventHandler MouseEnter;
        public event DXP.EditorMouseEventHandler MouseLeave;
        public event DXP.EditorMouseEventHandler MouseMove;
        public event DXP.EditorMouseEventHandler MouseUp;
        public event DXP.EditorMouseEventHandler MouseDoubleClick;
    }
}
