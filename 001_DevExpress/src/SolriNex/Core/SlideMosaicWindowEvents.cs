/*
 * Event argument classes. GetLocationEventArgs carries a settable Location that starts at
 * Point.Empty, plus Handled and InvertSlide flags that are both false by default.
 * SlideStepDoneEventArgs carries a SlideType, which is SlideDown when the parameterless
 * constructor is used.
 */
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
    public class GetLocationEventArgs
    {
        #region Fields
        private Point _Location = Point.Empty;
        private bool _Handled;
        private bool _InvertSlide;
        #endregion

        #region public bool InvertSlide
        public bool InvertSlide
        {
            set { _InvertSlide = value; }
            get { return _InvertSlide; }
        }
        #endregion
        #region public Point Location { get; set; }
        public Point Location
        {
            get { return _Location; }
            set { _Location = value; }
        }
        #endregion
        #region public bool Handled { get; set; }
        public bool Handled
        {
            get { return _Handled; }
            set { _Handled = value; }
        }
        #endregion
    }

    public class SlideStepDoneEventArgs
    {
        #region Fields
        private SlideType _SlideType;
        #endregion
        #region public SlideStepDoneEventArgs()
        public SlideStepDoneEventArgs()
        {
            _SlideType = SlideType.SlideDown;
        }
        #endregion
        #region public SlideStepDoneEventArgs(SlideType slideType)
        public SlideStepDoneEventArgs(SlideType slideType)
        {
            _SlideType = slideType;
        }
        #endregion
        #region public SlideType SlideType { get; set; }
        public SlideType SlideType
        {
            get { return _SlideType; }
            set { _SlideType = value; }
        }
        #endregion
    }
}
