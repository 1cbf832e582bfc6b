/*
 * Declares the button contract for menu controls and the click event a button raises.
 * MenuButtonClickEventArgs carries the clicked button and a CancelDefault flag. ClearValues and
 * SetValues let one args instance be reset and refilled, and both put CancelDefault back to false.
 * DefaultMenuButton fulfils the contract with inert members: getters return fixed empty or Unknown
 * values, setters and face methods discard their input, and Click keeps no handlers.
 */
using System;
using System.Drawing;
using System.ComponentModel;

namespace DevExpress.SolriNex.Menus
{
    public delegate void MenuButtonClickEventHandler(object sender, MenuButtonClickEventArgs ea);

    public interface IMenuButton : IMenuControl
    {
        bool BuiltInFace { get; }
        Bitmap Face { get; set; }
        int FaceID { get; set; }
        ButtonHyperlinkType HyperlinkType { get; set; }
        bool IsDown { get; set; }
        Bitmap Mask { get; set; }
        string ShortcutText { get; set; }
        ButtonState State { get; set; }
        ButtonStyle Style { get; set; }
        void CopyFace();
        void PasteFace();
        void ResetFace();
        void SetFace(Bitmap bmp);
        void SetFace(Bitmap bmp, Bitmap mask);
        event MenuButtonClickEventHandler Click;
    }

    /// <summary>
    /// Sealed event args that both constructors fill through ClearValues or SetValues, so the reset
    /// rules live in one place.
    /// </summary>
    public sealed class MenuButtonClickEventArgs : EventArgs
    {
        private IMenuButton _Button;
        private bool _CancelDefault;

        public MenuButtonClickEventArgs()
        {
            ClearValues();
        }

        public MenuButtonClickEventArgs(IMenuButton button)
        {
            SetValues(button);
        }

        /// <summary>
        /// Puts the instance back to its parameterless-constructor state: no button, and no cancel
        /// request.
        /// </summary>
        public void ClearValues()
        {
            _Button = null;
            _CancelDefault = false;
        }

        /// <summary>
        /// Also resets CancelDefault, so a reused instance never carries a cancel request from one
        /// click over to the next.
        /// </summary>
        public void SetValues(IMenuButton button)
        {
            _Button = button;
            _CancelDefault = false;
        }

        public IMenuButton Button
        {
            get { return _Button; }
        }

        /// <summary>
        /// Settable by handlers. It stays false until something sets it after the last SetValues or
        /// ClearValues.
        /// </summary>
        public bool CancelDefault
        {
            get { return _CancelDefault; }
            set { _CancelDefault = value; }
        }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public class DefaultMenuButton : DefaultMenuControl, IMenuButton
    {
        public void CopyFace() { }

        public void PasteFace() { }

        public void ResetFace() { }

        public void SetFace(Bitmap bmp) { }

        public void SetFace(Bitmap bmp, Bitmap mask) { }

        public bool BuiltInFace
        {
            get { return false; }
        }

        public Bitmap Face
        {
            get { return null; }
            set { }
        }

        public int FaceID
        {
            get { return 0; }
            set { }
        }

        public ButtonHyperlinkType HyperlinkType
        {
            get { return ButtonHyperlinkType.Unknown; }
            set { }
        }

        public Bitmap Mask
        {
            get { return null; }
            set { }
        }

        public string ShortcutText
        {
            get { return string.Empty; }
            set { }
        }

        public ButtonState State
        {
            get { return ButtonState.Unknown; }
            set { }
        }

        public ButtonStyle Style
        {
            get { return ButtonStyle.Unknown; }
            set { }
        }

        public bool IsDown
        {
            get { return false; }
            set { }
        }

        /// <summary>
        /// The empty add and remove accessors accept a subscription without error but drop the
        /// handler, so it is never invoked.
        /// </summary>
        public event MenuButtonClickEventHandler Click
        {
            add { }
            remove { }
        }
    }
}
