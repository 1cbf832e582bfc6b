/*
 * Routes text classification requests for a view to an engine held in a static field, so every
 * service instance shares the engine assigned through Engine. Each request returns silently, doing
 * nothing, when no engine is set or an argument is null, empty or unusable; otherwise it is
 * forwarded to the engine. ClassificationProperties carries the colors to apply, with Color.Zero
 * meaning the default color.
 */
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.TextMarkers;
using DevExpress.ZenmeRix.Platform;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.ZenmeRix.TextClassification
{
    public class ClassificationProperties
    {
        private Color _ForegroundColor;
        private Color _BackgroundColor;
        /// <summary>
        /// Leaves the background at Color.Zero, so UseDefaultBackgroundColor is true.
        /// </summary>
        public ClassificationProperties(Color foregroundColor)
            : this(foregroundColor, Color.Zero)
        {
        }
        public ClassificationProperties(Color foregroundColor, Color backgroundColor)
        {
            _ForegroundColor = foregroundColor;
            _BackgroundColor = backgroundColor;
        }
        public bool UseDefaultForegroundColor
        {
            get { return _ForegroundColor.IsZero; }
        }
        public bool UseDefaultBackgroundColor
        {
            get { return _BackgroundColor.IsZero; }
        }
        public Color ForegroundColor
        {
            get { return _ForegroundColor; }
            set { _ForegroundColor = value; }
        }
        public Color BackgroundColor
        {
            get { return _BackgroundColor; }
            set { _BackgroundColor = value; }
        }
    }
    public class TextClassificationServices : Service
    {
        private const string ExtensionName = "TextClassification";
        private static ITextClassificationEngine _Engine;
        /// <summary>
        /// Does nothing, so no engine exists until one is assigned through Engine; FinalizeService
        /// clears it again.
        /// </summary>
        protected internal override void InitializeService(InitializeCause cause)
        {
        }
        protected internal override void FinalizeService(FinalizeCause cause)
        {
            _Engine = null;
        }
        /// <summary>
        /// Needs an engine, a view, a non-empty range, a non-empty classification id and the
        /// properties; if any one is missing, the call does nothing instead of raising an error.
        /// </summary>
        public void SetTextClassification(TextView textView, string classificationId, SourceRange range, ClassificationProperties classification)
        {
            if (_Engine == null)
                return;
            if (textView == null)
                return;
            if (range.IsEmpty)
                return;
            if (string.IsNullOrEmpty(classificationId) || classification == null)
                return;
            _Engine.SetTextClassification(textView, classificationId, range, classification);
        }
        /// <summary>
        /// Uses the same guards as SetTextClassification except the check on properties; the id is
        /// passed on to the engine's RemoveTextClassification.
        /// </summary>
        public void RemoveTextClassification(TextView textView, string classificationId, SourceRange range)
        {
            if (_Engine == null)
                return;
            if (textView == null)
                return;
            if (range.IsEmpty)
                return;
            if (string.IsNullOrEmpty(classificationId))
                return;
            _Engine.RemoveTextClassification(textView, classificationId, range);
        }
        /// <summary>
        /// Takes no id, so only the view and the range are passed to the engine.
        /// </summary>
        public void ClearTextClassification(TextView textView, SourceRange range)
        {
            if (_Engine == null)
                return;
            if (textView == null)
                return;
            if (range.IsEmpty)
                return;
            _Engine.ClearTextClassification(textView, range);
        }
        public void UpdateMarkerClassification(ITextMarker marker)
        {
            if (_Engine == null)
                return;
            if (marker == null)
                return;
            _Engine.UpdateMarkerClassification(marker);
        }
        protected internal override string Name
        {
            get { return ExtensionName; }
        }
        /// <summary>
        /// Because the storage is static, assigning through any instance replaces the engine for
        /// all of them.
        /// </summary>
        public ITextClassificationEngine Engine
        {
            get { return _Engine; }
            set { _Engine = value; }
        }
    }
}
