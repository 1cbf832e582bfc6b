/*
 * Holds the settings for one end of an arrow: a size that starts at 10 and a style, plus the
 * ArrowRenderer passed in at construction.
 */
using DevExpress.SolriNex.PlugInCore;
using SourceRange = DevExpress.SolriNex.StructuralParser.SourceRange;

namespace DevExpress.SolriNex.Core {
	public class ArrowEnd {
		int _Size = 10;
		ArrowEndStyle _Style;
        ArrowRenderer _ArrowRenderer;

		public ArrowEnd(ArrowRenderer aArrowRenderer){
            _ArrowRenderer = aArrowRenderer;
		}
		/// <summary>
		/// The finalizer only drops the renderer reference and releases nothing else.
		/// </summary>
		~ArrowEnd() {
            _ArrowRenderer = null;
        }
        #region Properties

        public int Size {
			get { return _Size; }
			set { _Size = value; }
		}
		public ArrowEndStyle Style {
			get { return _Style;}
			set { _Style = value; }
		}

		#endregion
	}
}
