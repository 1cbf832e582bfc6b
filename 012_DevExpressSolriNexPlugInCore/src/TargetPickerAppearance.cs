/*
 * Holds the target picker's line color, fill color and fill opacity, and moves them to and from a
 * DecoupledStorage under the TargetPicker section. Red and 50 serve as the defaults, both on reset
 * and as the fallback values passed when reading.
 */
namespace DevExpress.SolriNex.PlugInCore {
    using System.Drawing;
    using DevExpress.SolriNex.Core;

    public class TargetPickerAppearance {
        const string STR_TargetPicker = "TargetPicker";
        const string STR_LineColor = "LineColor";
        const string STR_FillColor = "FillColor";
        const string STR_FillOpacity = "FillOpacity";
        const int INT_FillOpacityDefault = 50;
        Color _LineColor;
        Color _FillColor;
        int _FillOpacity;
        static Color COLOR_LineColorDefault = Color.Red;
        static Color COLOR_FillColorDefault = Color.Red;

        /// <summary>
        /// Starts from the defaults, so an instance is usable before anything is loaded.
        /// </summary>
        public TargetPickerAppearance() {
            ResetToDefaults();
        }

        /// <summary>
        /// A null storage leaves current values untouched; otherwise every value is read with its
        /// default as fallback, so an empty storage yields the same state as ResetToDefaults.
        /// </summary>
        public void LoadFrom(DecoupledStorage storage) {
            if (storage == null)
                return;
            _LineColor = storage.ReadColor(STR_TargetPicker, STR_LineColor, COLOR_LineColorDefault);
            _FillColor = storage.ReadColor(STR_TargetPicker, STR_FillColor, COLOR_FillColorDefault);
            _FillOpacity = storage.ReadInt32(STR_TargetPicker, STR_FillOpacity, INT_FillOpacityDefault);
        }
        /// <summary>
        /// Writes the same section and keys LoadFrom reads, so a save followed by a load restores
        /// all three values; a null storage writes nothing.
        /// </summary>
        public void SaveTo(DecoupledStorage storage) {
            if (storage == null)
                return;
            storage.WriteColor(STR_TargetPicker, STR_LineColor, _LineColor);
            storage.WriteColor(STR_TargetPicker, STR_FillColor, _FillColor);
            storage.WriteInt32(STR_TargetPicker, STR_FillOpacity, _FillOpacity);
        }
        
        public void ResetToDefaults() {
            _LineColor = COLOR_LineColorDefault;
            _FillColor = COLOR_FillColorDefault;
            _FillOpacity = INT_FillOpacityDefault;
        }

        public Color LineColor {
            get { return _LineColor; }
            set { _LineColor = value; }
        }
        public Color FillColor {
            get { return _FillColor; }
            set { _FillColor = value; }
        }
        public int FillOpacity {
            get { return _FillOpacity; }
            set { _FillOpacity = value; }
        }
    }
}
