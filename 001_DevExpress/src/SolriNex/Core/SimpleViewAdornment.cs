/*
 * Keeps one code adornment attached to at most one text view at a time and rebuilds it when its
 * range changes. A subclass supplies the adornment through CreateCodeViewAdornment. Add creates
 * it, applies the stored fill and outline colors and registers it under the current holder name,
 * and Remove detaches it. Colors set before Add wait in fields and are applied on creation; colors
 * set afterwards also go straight to the live adornment.
 */
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.Core;

public abstract class SimpleViewAdornment : ITextViewAdornment
{
    protected abstract CodeViewAdornment CreateCodeViewAdornment(TextView textView);

    private string _HolderName;
    private TextView _TextView;
    private CodeViewAdornment _Adornment;
    private SourceRange _Range;
    private Color _FillColor;
    private Color _OutlineColor;

    public SimpleViewAdornment()
    {
        // Default holder. AddToForeground and AddToBackground overwrite it, and the new name stays
        // in effect for later Add and Invalidate calls.
        _HolderName = "CR_Editor";
    }
    protected void Invalidate()
    {
        // The view is captured first because Remove clears _TextView, and the adornment could not
        // be re-added without it.
        TextView textView = _TextView;
        this.Remove();
        if (textView != null)
            this.Add(textView);
    }
    public void AddToForeground(TextView textView)
    {
        this.HolderName = "CR_EditorForeground";
        this.Add(textView);
    }
    public void AddToBackground(TextView textView)
    {
        this.HolderName = "CR_EditorBackground";
        this.Add(textView);
    }
    public void Add(TextView textView)
    {
        if (_Adornment != null)
            this.Remove();
        // A null view still detaches any previous adornment, because the removal above runs first.
        if (textView == null) return;

        CodeViewAdornment viewAdornment = this.CreateCodeViewAdornment(textView);
        if (viewAdornment == null) return;

        viewAdornment.SetFillColor(this.FillColor);
        viewAdornment.SetOutlineColor(this.OutlineColor);
        textView.AddAdornment(_HolderName, viewAdornment);

        _TextView = textView;
        _Adornment = viewAdornment;
    }
    public void Remove()
    {
        if ((_TextView == null) || (_Adornment == null)) return;
        _TextView.RemoveAdornment(_Adornment);
        _TextView = null;
        _Adornment = null;
    }
    public TextView TextView
    {
        get { return _TextView; }
    }
    public SourceRange Range
    {
        get { return _Range; }
        set { _Range = value; this.Invalidate(); }
    }
    public Color FillColor
    {
        get { return _Adornment != null ? _Adornment.FillColor : _FillColor; }
        set { _FillColor = value; if (_Adornment != null) _Adornment.FillColor = value; }
    }
    public Color OutlineColor
    {
        get { return _Adornment != null ? _Adornment.OutlineColor : _OutlineColor; }
        set { _OutlineColor = value; if (_Adornment != null) _Adornment.OutlineColor = value; }
    }
    public string HolderName
    {
        get { return _HolderName; }
        set { _HolderName = value; }
    }
}
