/*
 * Option bag read by the target picker locations; BlockTargetPickerLocation uses UseFullBlock to
 * decide whether points sit outside braces, block markers and semicolons. The constructor turns
 * UseFullBlock on and leaves StartAfterMember and AllowSeparateLines false and Bounds empty.
 */
namespace DevExpress.SolriNex.PlugInCore {
    using System.ComponentModel;
    using DevExpress.SolriNex.StructuralParser;

    public class TargetPickerOptions {
        bool _UseFullBlock;
        bool _AllowSeparateLines;
        bool _StartAfterMember;
        SourceRange _Bounds;

        public TargetPickerOptions() {
            _UseFullBlock = true;
            _StartAfterMember = false;
            _Bounds = SourceRange.Empty;
        }

        [Description("Gets or sets whether target picker should use full block coordinates.")]
        [Browsable(true)]
        public bool UseFullBlock {
            get { return _UseFullBlock; }
            set { _UseFullBlock = value; }
        }
        [Description("Gets or sets whether target picker could move on separate lines.")]
        [Browsable(true)]
        public bool AllowSeparateLines {
            get { return _AllowSeparateLines; }
            set { _AllowSeparateLines = value; }
        }
        /// <summary>
        /// Hidden from editor completion, like Bounds below; it defaults to false.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool StartAfterMember {
            get { return _StartAfterMember; }
            set { _StartAfterMember = value; }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public SourceRange Bounds {
            get { return _Bounds; }
            set {
                // Assigning an equal range returns early, leaving the stored value untouched.
                if (_Bounds == value)
                    return;
                _Bounds = value;
            }
        }
    }
}
