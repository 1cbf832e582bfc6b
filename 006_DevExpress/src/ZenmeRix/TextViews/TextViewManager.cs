/*
 * Base for text-view managers: Start and Stop are optional empty hooks, while subclasses must
 * report IME composition state and wrap an IVsTextView in their own view object.
 */
using System;
using Microsoft.VisualStudio.TextManager.Interop;

namespace DevExpress.ZenmeRix.TextViews
{
    public abstract class TextViewManager
    {
        public virtual void Start() { }
        public virtual void Stop() { }
        public abstract bool ImeCompositionActive { get; }
        public abstract Object CreateTextView(IVsTextView view);
    }
}
