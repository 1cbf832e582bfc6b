using System;
using DevExpress.SolriNex.Core;

namespace DevExpress.ZenmeRix.Margins
{
    /// <summary>
    /// A margin of a text view, found by its name.
    /// </summary>
    public interface IComplexMarginPart
    {
        String Name { get; }
    }

    /// <summary>
    /// The editor host's margins engine: it adds, removes and tells of a view's left, right and
    /// bottom margins. The host sets it on MarginServices.Engine.
    /// </summary>
    public interface IMarginsEngine
    {
        IComplexMarginPart AddLeftMargin(TextView view);
        IComplexMarginPart AddRightMargin(TextView view);
        IComplexMarginPart AddBottomMargin(TextView view);
        void RemoveLeftMargin(TextView view);
        void RemoveRightMargin(TextView view);
        void RemoveBottomMargin(TextView view);
        Boolean HasLeftMargin(TextView view);
        Boolean HasRightMargin(TextView view);
        Boolean HasBottomMargin(TextView view);
    }
}
