/*
 * Immutable record of an invoked feature, holding its category, text, color and options path, all
 * set once in the constructor. The parameterless form leaves the strings null and the color at its
 * default.
 */
namespace DevExpress.SolriNex.Core
{
    using System;
    using Drawing = System.Drawing;
    using System.ComponentModel;

    public class FeatureInvokedEventArgs
    {
        private string _FeatureCategory;
        private string _Text;
        private string _OptionsPath;
        private Drawing.Color _Color;
        public FeatureInvokedEventArgs(string featureCategory, string text, Drawing.Color color, string optionsPath)
        {
            _FeatureCategory = featureCategory;
            _Text = text;
            _OptionsPath = optionsPath;
            _Color = color;
        }
        public FeatureInvokedEventArgs() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        [Obsolete("Use FeatureCategory instead.")]
        public string Feature { get { return FeatureCategory; } }
        public string FeatureCategory { get { return _FeatureCategory; } }
        public string Text { get { return _Text; } }
        public string OptionsPath { get { return _OptionsPath; } }
        public Drawing.Color Color { get { return _Color; } }
    }
}
