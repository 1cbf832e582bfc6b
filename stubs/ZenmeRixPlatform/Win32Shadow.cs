// Stand-in for more of the vendor platform's window calls under the plug-in core's hint and
// billboard windows (DevExpress.SolriNex.Win32): the window styles, mouse-activation answers and
// window relations they name (their Win32 values), and finding the top window and the next one
// among this process's forms (there is no user32: the windows here are the open forms, the front
// one first); and the control suite's drawn drop shadow (DevExpress.ZenmeRix.Controls.Utils.Win):
// two half-transparent grey strips along the right and bottom edges of a window.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Win32
{
    [Flags]
    public enum WindowStyles : uint
    {
        WS_POPUP = 0x80000000
    }

    [Flags]
    public enum WindowStylesEx : uint
    {
        WS_EX_TOOLWINDOW = 0x00000080,
        WS_EX_LAYERED = 0x00080000,
        WS_EX_NOACTIVATE = 0x08000000
    }

    public enum MouseActivate
    {
        MA_ACTIVATE = 1,
        MA_ACTIVATEANDEAT = 2,
        MA_NOACTIVATE = 3,
        MA_NOACTIVATEANDEAT = 4
    }

    public enum WindowRelationship
    {
        GW_HWNDFIRST = 0,
        GW_HWNDLAST = 1,
        GW_HWNDNEXT = 2,
        GW_HWNDPREV = 3
    }

    public static partial class NativeMethods
    {
        /// <summary>The open forms, the front one (the active, else the last opened) first.</summary>
        static List<IntPtr> TopLevelWindows()
        {
            List<IntPtr> result = new List<IntPtr>();
            Form active = Form.ActiveForm;
            if (active != null && active.IsHandleCreated)
                result.Add(active.Handle);
            for (int i = Application.OpenForms.Count - 1; i >= 0; i--)
            {
                Form form = Application.OpenForms[i];
                if (form != active && form.IsHandleCreated)
                    result.Add(form.Handle);
            }
            return result;
        }

        /// <summary>
        /// The first form whose class (type) name and caption fit (a null one fits every form).
        /// </summary>
        public static IntPtr FindWindow(string className, string windowName)
        {
            foreach (IntPtr handle in TopLevelWindows())
            {
                Control form = Control.FromHandle(handle);
                if ((className == null || form.GetType().Name == className) && (windowName == null || form.Text == windowName))
                    return handle;
            }
            return IntPtr.Zero;
        }

        public static IntPtr GetWindow(IntPtr handle, WindowRelationship relationship)
        {
            List<IntPtr> windows = TopLevelWindows();
            int index = windows.IndexOf(handle);
            switch (relationship)
            {
                case WindowRelationship.GW_HWNDFIRST:
                    return windows.Count > 0 ? windows[0] : IntPtr.Zero;
                case WindowRelationship.GW_HWNDLAST:
                    return windows.Count > 0 ? windows[windows.Count - 1] : IntPtr.Zero;
                case WindowRelationship.GW_HWNDNEXT:
                    return index >= 0 && index + 1 < windows.Count ? windows[index + 1] : IntPtr.Zero;
                case WindowRelationship.GW_HWNDPREV:
                    return index > 0 ? windows[index - 1] : IntPtr.Zero;
            }
            return IntPtr.Zero;
        }
    }
}

namespace DevExpress.ZenmeRix.Controls.Utils.Win
{
    /// <summary>A drawn shadow strip: a borderless, half-transparent grey form that takes no focus.</summary>
    public class Shadow : Form
    {
        public const int DefaultShadowSize = 4;

        public Shadow()
        {
            FormBorderStyle = FormBorderStyle.None;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
            BackColor = Color.Black;
            Opacity = 0.3;
        }

        protected override bool ShowWithoutActivation
        {
            get { return true; }
        }

        /// <summary>
        /// Places the right and bottom strips (made on first use) beside the window, the size
        /// given wide and offset by it; with no shadow wanted they are hidden.
        /// </summary>
        public static void CreateShadows(ArrayList shadows, int size, bool hasShadow, Control owner, Rectangle clientRectangle)
        {
            if (!hasShadow || size <= 0)
            {
                HideShadows(shadows);
                return;
            }
            while (shadows.Count < 2)
                shadows.Add(new Shadow());
            Rectangle bounds = owner.RectangleToScreen(clientRectangle);
            Place((Shadow)shadows[0], new Rectangle(bounds.Right, bounds.Top + size, size, bounds.Height));
            Place((Shadow)shadows[1], new Rectangle(bounds.Left + size, bounds.Bottom, bounds.Width - size, size));
        }

        static void Place(Shadow shadow, Rectangle bounds)
        {
            shadow.Bounds = bounds;
            if (!shadow.Visible)
                shadow.Show();
        }

        public static void HideShadows(ArrayList shadows)
        {
            if (shadows == null)
                return;
            foreach (Shadow shadow in shadows)
                shadow.Hide();
        }

        public static void DestroyShadows(ArrayList shadows)
        {
            if (shadows == null)
                return;
            foreach (Shadow shadow in shadows)
                shadow.Dispose();
            shadows.Clear();
        }
    }
}
