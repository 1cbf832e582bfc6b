using System;
using System.ComponentModel;

using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
	// Inside the namespace, so that the alias comes before the DevExpress.XtraBars namespace.
	using XtraBars = DevExpress.SolriNex.Menus;
    /// <summary>Obsolete - use DevExpress.SolriNex.Menus.MenuButton.</summary>
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use DevExpress.SolriNex.Menus.MenuButton")]
    public class OfficeButton : OfficeControl
    {
        private TransparentBitmap _Face;

        internal OfficeButton(XtraBars.IMenuButton aButton)
            : base(aButton)
        {
            _Face = new TransparentBitmap();
            // The wrapper stays subscribed to the underlying button until disposed, which keeps it
            // alive as long as the button.
            aButton.Click += new XtraBars.MenuButtonClickEventHandler(ehClick);
        }

        private void ehClick(object sender, XtraBars.MenuButtonClickEventArgs e)
        {
            OnClick();
        }

        /// <summary>Releases any resources being used by this object.</summary>
        /// <param name="aDisposing">Zero if called by Garbage Collection; nonzero otherwise.</param>
        protected override void Dispose(bool aDisposing)
        {
            // Detaches the click handler; the base Dispose is not called.
            if (Button != null)
                Button.Click -= new XtraBars.MenuButtonClickEventHandler(ehClick);
        }

        /// <summary>Obsolete - use events on DevExpress.SolriNex.Menus.MenuButton.</summary>
        protected void OnClick()
        {
            if (Click != null)
                Click(new OfficeButtonEventArgs(this));
        }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuButton.</summary>
        public TransparentBitmap Face
        {
            get { return _Face; }

            set
            {
                _Face = value;

                // A null face or one without a bitmap is stored but leaves the button's images
                // unchanged.
                if ((_Face != null) && (_Face.Bitmap != null))
                {
                    Button.Face = _Face.Bitmap;
                    Button.Mask = _Face.MaskBitmap;
                }
            }
        }

        /// <summary>Obsolete - use properties on DevExpress.SolriNex.Menus.MenuButton.</summary>
        public XtraBars.IMenuButton Button
        {
            get
            {
                // Returns null rather than throwing when the wrapped control is not a button.
                try { return (XtraBars.IMenuButton)Control; }
                catch { return null; }
            }
        }

        /// <summary>Obsolete - use events on DevExpress.SolriNex.Menus.MenuButton.</summary>
        public event OfficeButtonClickHandler Click;
    }
}
