/*
 * Hosts a plug-in control inside a Visual Studio tool window frame and reports to subscribers when
 * that window becomes visible or hidden, then declares enums and delegates used by the plug-in and
 * adornment code. The host calls IToolWindowPlugInSetUp.Initialize with the DTE window and its
 * frame, which registers a nested notifier as the frame's view helper. The frame then calls the
 * notifier's show and size callbacks, and it forwards them to WindowShown or WindowHidden. Those
 * two methods track visibility in a shared flag and raise WindowShow or WindowHide only when the
 * state actually changes. Window, IsAutoHides and the live caption behind Title stay unavailable
 * until Initialize has run.
 */
using System;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing;
using System.Runtime.InteropServices;
using Microsoft.VisualStudio.Shell.Interop;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.Core.Replacement;
using DevExpress.SolriNex.PlugInCore.Adornments;
using Rectangle = System.Drawing.Rectangle;
using DevExpress.SolriNex.Common;
using DevExpress.ZenmeRix.Utils;
using DevExpress.SolriNex.Diagnostics.ToolWindows;
using DevExpress.ZenmeRix.Interop;
using SolriNexProduct = DevExpress.SolriNex.Core.SolriNex;
namespace DevExpress.SolriNex.PlugInCore {
    [ToolboxItem(false)]
    [ComVisible(true)]
    public class ToolWindowPlugIn : WindowPlugin, IToolWindowPlugIn, IToolWindowPlugInSetUp {
        /// <summary>
        /// Forwards the setup interface call to the protected virtual SetTabPicture, so subclasses
        /// can customize the tab image by overriding it rather than reimplementing the interface.
        /// </summary>
        bool IToolWindowPlugInSetUp.SetTabPicture(EnvDTE.Window window)
        {
            return SetTabPicture(window);
        }
        /// <summary>
        /// Stays null until Initialize runs; Title, IsAutoHides and Window all check or expose this
        /// null state.
        /// </summary>
        EnvDTE.Window _Window;
        IVsWindowFrame _Frame;
        ToolWindowNotifier _Notifier;
        /// <summary>
        /// Last visibility reported to subscribers; it starts false, so the first shown
        /// notification raises WindowShow.
        /// </summary>
        bool _IsShowing;
        /// <summary>
        /// Cached caption, returned by Title while no DTE window is attached, and kept in step by
        /// the Title setter.
        /// </summary>
        string _Title;
        #region IToolWindowPlugInSetUp Members
        /// <summary>
        /// The frame is stored before the notifier is built because the notifier's constructor
        /// rejects a null frame. Setting VSFPROPID_ViewHelper is what makes the frame call the
        /// notifier's IVsWindowFrameNotify callbacks, so visibility events depend on this step.
        /// </summary>
        void IToolWindowPlugInSetUp.Initialize(EnvDTE.Window window, IVsWindowFrame frame)
        {
            _Window = window;
            _Frame = frame;
            _Notifier = new ToolWindowNotifier(this, _Frame);
            _Frame.SetProperty((int)__VSFPROPID.VSFPROPID_ViewHelper, _Notifier);
            _Title = _Window.Caption;
        }
        #endregion
        #region ToolWindowNotifier
        /// <summary>
        /// Receives frame notifications through three interfaces. Every callback logs when
        /// LogToolWindowInfo is on and returns S_OK, but only the show and size callbacks change
        /// the plug-in's visibility state.
        /// </summary>
        class ToolWindowNotifier : IVsWindowFrameNotify, IVsWindowFrameNotify2, IVsWindowFrameNotify3
        {
            /// <summary>
            /// COM success HRESULT returned from every callback, so the frame never sees a failure
            /// from this helper.
            /// </summary>
            const int S_OK = 0;
            ToolWindowPlugIn _PlugIn;
            IVsWindowFrame _Frame;
            public ToolWindowNotifier(ToolWindowPlugIn plugIn, IVsWindowFrame frame)
            {
                if (plugIn == null) throw new ArgumentNullException("plugIn");
                if (frame == null) throw new ArgumentNullException("frame");

                _PlugIn = plugIn;
                _Frame = frame;
            }
            /// <summary>
            /// Gives a readable name for log output by trying __FRAMESHOW first, then __FRAMESHOW2,
            /// and otherwise lowercase hex; an undefined value such as 255 is printed as "ff".
            /// </summary>
            static string PrettyPrintShowFlag(int fShow)
            {
                if (EnumEx<__FRAMESHOW>.IsDefined(fShow))
                    return ((__FRAMESHOW)fShow).ToString();
                if (EnumEx<__FRAMESHOW2>.IsDefined(fShow))
                    return ((__FRAMESHOW2)fShow).ToString();

                return fShow.ToString("x");
            }
            int IVsWindowFrameNotify.OnDockableChange(int fDockable)
            {
                if (ToolWindowsServices.LogToolWindowInfo)
                    Log.SendMsg(ImageType.ToolWindow, "IVsWindowFrameNotify.OnDockableChange( fDockable = {0} )", Unmanaged.Int32ToBool(fDockable));
                return S_OK;
            }
            int IVsWindowFrameNotify.OnMove()
            {
                if (ToolWindowsServices.LogToolWindowInfo)
                    Log.SendMsg(ImageType.ToolWindow, "IVsWindowFrameNotify.OnMove( )");
                return S_OK;
            }

            int IVsWindowFrameNotify.OnShow(int fShow)
            {
                if (ToolWindowsServices.LogToolWindowInfo)
                    Log.SendMsg(ImageType.ToolWindow, "IVsWindowFrameNotify.OnShow( fShow = {0} )", PrettyPrintShowFlag(fShow));
                // The value is cast to __FRAMESHOW only, so values that match no case here leave
                // the visibility state unchanged. An auto-hide slide beginning is handled the same
                // as a normal show.
                switch ((__FRAMESHOW)fShow)
                {
                    case __FRAMESHOW.FRAMESHOW_WinShown:
                    case __FRAMESHOW.FRAMESHOW_AutoHideSlideBegin:
                        _PlugIn.WindowShown();
                        break;
                    case __FRAMESHOW.FRAMESHOW_WinHidden:
                        _PlugIn.WindowHidden();
                        break;
                }
                return S_OK;
            }

            int IVsWindowFrameNotify.OnSize()
            {
                if (ToolWindowsServices.LogToolWindowInfo)
                    Log.SendMsg(ImageType.ToolWindow, "IVsWindowFrameNotify.OnSize( )");

                // An empty frame size counts as hidden; a non-empty size does not mark the window
                // shown, which only the show callbacks do.
                if (WindowFrameUtils.GetSize(_Frame).IsEmpty)
                    _PlugIn.WindowHidden();
                return S_OK;
            }
            /// <summary>
            /// Only logs; pgrfSaveOptions is left unchanged and the plug-in's visibility state is
            /// not touched on close.
            /// </summary>
            int IVsWindowFrameNotify2.OnClose(ref uint pgrfSaveOptions)
            {
                if (ToolWindowsServices.LogToolWindowInfo)
                    Log.SendMsg(ImageType.ToolWindow,
                        "IVsWindowFrameNotify2.OnClose( pgrfSaveOptions = {0} )", (__FRAMECLOSE)pgrfSaveOptions);
                return S_OK;
            }
            int IVsWindowFrameNotify3.OnClose(ref uint pgrfSaveOptions)
            {
                if (ToolWindowsServices.LogToolWindowInfo)
                    Log.SendMsg(ImageType.ToolWindow,
                        "IVsWindowFrameNotify3.OnClose( pgrfSaveOptions = {0} )", (__FRAMECLOSE)pgrfSaveOptions);
                return S_OK;
            }
            /// <summary>
            /// Logging only; a docking change does not affect visibility tracking.
            /// </summary>
            int IVsWindowFrameNotify3.OnDockableChange(int fDockable, int x, int y, int w, int h)
            {
                if (ToolWindowsServices.LogToolWindowInfo)
                    Log.SendMsg(ImageType.ToolWindow,
                        "IVsWindowFrameNotify3.OnDockableChange( fDockable = {0}, x = {1}, y = {2}, w = {3}, h = {4} )", Unmanaged.Int32ToBool(fDockable), x, y, w, h);
                return S_OK;
            }
            int IVsWindowFrameNotify3.OnMove(int x, int y, int w, int h)
            {
                if (ToolWindowsServices.LogToolWindowInfo)
                    Log.SendMsg(ImageType.ToolWindow, "IVsWindowFrameNotify3.OnMove( x = {0}, y = {1}, w = {2}, h = {3} )", x, y, w, h);
                return S_OK;
            }

            int IVsWindowFrameNotify3.OnShow(int fShow)
            {
                if (ToolWindowsServices.LogToolWindowInfo)
                    Log.SendMsg(ImageType.ToolWindow, "IVsWindowFrameNotify3.OnShow( fShow = {0} )", PrettyPrintShowFlag(fShow));
                switch ((__FRAMESHOW)fShow)
                {
                    case __FRAMESHOW.FRAMESHOW_WinShown:
                    case __FRAMESHOW.FRAMESHOW_AutoHideSlideBegin:
                        _PlugIn.WindowShown();
                        break;
                    case __FRAMESHOW.FRAMESHOW_WinHidden:
                        _PlugIn.WindowHidden();
                        break;
                }
                return S_OK;
            }

            int IVsWindowFrameNotify3.OnSize(int x, int y, int w, int h)
            {
                if (ToolWindowsServices.LogToolWindowInfo)
                    Log.SendMsg(ImageType.ToolWindow, "IVsWindowFrameNotify3.OnSize( x = {0}, y = {1}, w = {2}, h = {3} )", x, y, w, h);

                // Both dimensions must be zero; a frame collapsed in only one direction, for
                // example w = 0 and h = 120, is still treated as visible.
                if (w == 0 && h == 0)
                    _PlugIn.WindowHidden();
                return S_OK;
            }
        }

        #endregion

        /// <summary>
        /// The guard makes repeated hide reports raise WindowHide once. For example, an OnShow with
        /// WinHidden followed by an OnSize with w = 0 and h = 0 raises it only for the first.
        /// </summary>
        void WindowHidden()
        {
            if (!_IsShowing)
                return;

            _IsShowing = false;
            if (_WindowHide != null)
                _WindowHide(this, EventArgs.Empty);
        }
        /// <summary>
        /// The guard makes repeated show reports raise WindowShow once. For example, if both the
        /// IVsWindowFrameNotify and IVsWindowFrameNotify3 callbacks report the same show, only the
        /// first raises the event.
        /// </summary>
        void WindowShown()
        {
            if (_IsShowing)
                return;

            _IsShowing = true;
            if (_WindowShow != null)
                _WindowShow(this, EventArgs.Empty);
        }

        /// <summary>
        /// The default returns false; subclasses override this to handle the tab picture for the
        /// given window.
        /// </summary>
        protected virtual bool SetTabPicture(EnvDTE.Window window)
        {
            return false;
        }
        /// <summary>
        /// The window is located by the runtime type of this instance, so a subclass is hidden
        /// under its own type rather than the base type.
        /// </summary>
        public void Hide()
        {
            SolriNexProduct.ToolWindows.Hide(this.GetType());
        }
        public void Show()
        {
            SolriNexProduct.ToolWindows.Show(this.GetType());
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public string Title
        {
            // The live caption is preferred so renames made through the DTE window are seen. The
            // cached value is used only before Initialize.
            get
            {
                if (_Window != null)
                    return _Window.Caption;
                return _Title;
            }
            set
            {
                // Null is normalized to an empty string so the caption is never assigned null.
                // _Title is updated even while a window is attached, keeping the cache current.
                if (value == null)
                    value = string.Empty;

                if (_Window != null)
                    _Window.Caption = value;
                _Title = value;
            }
        }
        [Category("Tool Window")]
        [Description("Load a 16x16 image, 16-bit depth, using only the standard 16 Windows colors (for compatibility with VS 2002 and VS 2003). The background (transparent) color should be RGB (0, 254, 0).")]
        public Bitmap Image
        {
            get { return _Image; }
            set { SetImage(value); }
        }

        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public UserControl PlugInControl
        {
            // The plug-in itself is the control handed to the host, so no separate child control
            // is created.
            get { return this; }
        }
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [Browsable(false)]
        public EnvDTE.Window Window
        {
            get { return _Window; }
        }
        [Browsable(false)]
        public bool IsAutoHides
        {
            get
            {
                // Reports false before Initialize, since there is no window to ask.
                if (_Window == null)
                    return false;

                return _Window.AutoHides;
            }
        }
        /// <summary>
        /// Backing delegates for the explicit event accessors below; WindowHidden and WindowShown
        /// invoke them directly after a null check, so an event with no subscribers is skipped.
        /// </summary>
        EventHandler _WindowHide;
        EventHandler _WindowShow;

        [Description("Occurs when this tool window is hidden in Visual Studio.")]
        [Category("Tool Window")]
        public event EventHandler WindowHide
        {
            add { _WindowHide += value; }
            remove { _WindowHide -= value; }
        }

        [Description("Occurs when this tool window is shown in Visual Studio.")]
        [Category("Tool Window")]
        public event EventHandler WindowShow
        {
            add { _WindowShow += value; }
            remove { _WindowShow -= value; }
        }

        /// <summary>
        /// Designer-generated setup that uses font-based autoscaling with a 6 by 13 base unit size.
        /// </summary>
        private void InitializeComponent() {
            ((System.ComponentModel.ISupportInitialize)(this)).BeginInit();
            this.SuspendLayout();
            // 
            // ToolWindowPlugIn
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "ToolWindowPlugIn";
            ((System.ComponentModel.ISupportInitialize)(this)).EndInit();
            this.ResumeLayout(false);

        }
    }

    [ToolboxItem(false)]
    [ComVisible(true)]
    public class ViewPane : ViewPaneBase { }

    public enum ButtonState { Normal, Hover, Down, Disabled }

    /// <summary>
    /// Every handler must assign docChanges. With several subscribers, each assigns the same out
    /// variable, so the caller sees the value set by the last handler.
    /// </summary>
    public delegate void ChangeRepresentorPrepareEventHandler(object sender, out IDocChangeElementCollection docChanges);

    public enum ControlButton { Replace, PrevCall, NextCall, Suspend, Stop, ReplaceAll }

    enum FillTriangleDirection { LeftCorner, RightCorner }

    public enum InsertCode { BeforeTarget, AfterTarget, UsePicker }

    public delegate void IterateElementEventHandler(object sender, IterateElementEventArgs ea);

    public enum IterationMode { Default, ByRequest }

    public delegate void LocationChangedEventHandler(object sender, TargetPickerLocation newLocation);

    public enum LocationMode { Define, BeforeActiveElement, AfterActiveElement }

    /// <summary>
    /// None is the first member and so the default value of an uninitialized MoveDirection field.
    /// </summary>
    public enum MoveDirection { None, Forward, Back }

    /// <summary>
    /// None is the first member and so the default value of an uninitialized PickerPosition field.
    /// </summary>
    public enum PickerPosition { None, Before, After }

    public enum SelectorArrowType { Direct, Bezier }

    public delegate void SelectorMovedEventHandler(object sender, SelectorMovedEventArgs ea);

    /// <summary>
    /// None is the first member and so the default value of an uninitialized SelectorPosition
    /// field.
    /// </summary>
    public enum SelectorPosition { None, Left, Middle, Right }

    public delegate void StuckHintHidingEventHandler(object sender, HideHintArgs ea);

    public delegate void TargetSelectedEventHandler(object sender, TargetSelectedEventArgs ea);

    public enum TextChangeAction { Commit, FocusNext, FocusPrevious }

    public enum TextChangePanelState { Normal, Error, ErrorWithIcon }

    public delegate void TextChangeSelectorMovedEventHandler(object sender, TextChangeArgs ea);
}

namespace DevExpress.SolriNex.PlugInCore.Adornments
{
    public enum HighlightMode { FullBlock, SourceRange, StructuralSelection, MarkLines }

    public interface IAnimatedAdornment
    {
        bool RedrawFrame();
    }

    public interface ITextViewDocumentAdornment
    {
        AnimatedAdornment CreateTextViewAdornment(TextView view);
    }

    enum IdentifierSearchDirection { Left, Right, Both }

    public enum SelectionBarStyle { Thin, Thick }
}
