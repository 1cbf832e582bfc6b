/*
 * Holds the selector's colors and fill opacity and persists them in a DecoupledStorage under the
 * Options section. A new instance starts from the built-in defaults. LoadFrom overwrites all three
 * values from storage and passes each matching default to its read call. SaveTo writes the values
 * back under the same keys, so a save followed by a load round-trips them.
 */
using System.Drawing;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.PlugInCore
{
    public class ReorderSelectorAppearance
    {
        const string STR_Options = "Options";
        const string STR_SelectorColor = "SelectorColor";
        const string STR_CheckedSelectorColor = "CheckedSelectorColor";
        const string STR_FillOpacity = "FillOpacity";
        const int INT_FillOpacityDefault = 20;
        static Color COLOR_SelectorColorDefault = Color.FromArgb(73, 161, 235);
        static Color COLOR_CheckedSelectorColorDefault = Color.Tomato;
        #region Private fields
        Color _SelectorColor;
        Color _CheckedSelectorColor;
        int _FillOpacity;
        #endregion
        #region ctors, dtor
        public ReorderSelectorAppearance()
        {
            ResetToDefaults();
        }
        #endregion
        #region Public interface
        /// <summary>
        /// A null storage leaves the current values untouched; otherwise every field is replaced,
        /// so values set earlier through the properties are lost.
        /// </summary>
        public void LoadFrom(DecoupledStorage storage)
        {
            if (storage == null)
                return;
            _SelectorColor = storage.ReadColor(STR_Options, STR_SelectorColor, COLOR_SelectorColorDefault);
            _CheckedSelectorColor = storage.ReadColor(STR_Options, STR_CheckedSelectorColor, COLOR_CheckedSelectorColorDefault);
            _FillOpacity         = storage.ReadInt32(STR_Options, STR_FillOpacity, INT_FillOpacityDefault);
        }
        /// <summary>
        /// A null storage writes nothing.
        /// </summary>
        public void SaveTo(DecoupledStorage storage)
        {
            if (storage == null)
                return;
            storage.WriteColor(STR_Options, STR_SelectorColor, _SelectorColor);
            storage.WriteColor(STR_Options, STR_CheckedSelectorColor, _CheckedSelectorColor);
            storage.WriteInt32(STR_Options, STR_FillOpacity, _FillOpacity);
        }
        /// <summary>
        /// The constructor also runs this, so a fresh instance and a reset one hold the same
        /// values.
        /// </summary>
        public void ResetToDefaults()
        {
            _SelectorColor = COLOR_SelectorColorDefault;
            _CheckedSelectorColor = COLOR_CheckedSelectorColorDefault;
            _FillOpacity = INT_FillOpacityDefault;
        }
        #endregion
        #region Public properties
        public Color SelectorColor
        {
            get { return _SelectorColor; }
            set { _SelectorColor = value; }
        }
        public Color CheckedSelectorColor
        {
            get { return _CheckedSelectorColor; }
            set { _CheckedSelectorColor = value; }
        }
        /// <summary>
        /// Not range-checked here; any int is stored and saved.
        /// </summary>
        public int FillOpacity
        {
            get { return _FillOpacity; }
            set { _FillOpacity = value; }
        }
        #endregion
    } // class ReorderSelectorAppearance
}
