using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.TextMarkers;

namespace DevExpress.ZenmeRix.TextClassification
{
    /// <summary>
    /// The editor host's text classification engine: it colours ranges of a view by
    /// classification, and a marker's text by its kind. The host sets it on
    /// TextClassificationServices.Engine.
    /// </summary>
    public interface ITextClassificationEngine
    {
        void SetTextClassification(TextView textView, string classificationId, SourceRange range, ClassificationProperties classification);
        void RemoveTextClassification(TextView textView, string classificationId, SourceRange range);
        void ClearTextClassification(TextView textView, SourceRange range);
        void UpdateMarkerClassification(ITextMarker marker);
    }
}
