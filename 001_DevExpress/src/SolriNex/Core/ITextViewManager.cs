/*
 * Creates a TextView from a native IVsTextView and reports whether IME composition is active.
 */
using DevExpress.SolriNex.Win32;
using Microsoft.VisualStudio.TextManager.Interop;

namespace DevExpress.SolriNex.Core
{
    public interface ITextViewManager
    {
        TextView CreateTextView(IVsTextView view);
        bool ImeCompositionActive { get; }
    }
}
