/*
 * Base for adornments that animate frame by frame: a subclass supplies the total Distance and
 * advances one frame for each RedrawFrame call, returning false when finished. Step splits
 * Distance over the frame count and scales it by StepFactor.
 */
using DevExpress.ZenmeRix.Adornments;

namespace DevExpress.SolriNex.PlugInCore.Adornments {
    public abstract class AnimatedAdornment : VisualObjectAdornment, IAnimatedAdornment {
        private int _FramesCount = 24;
        public AnimatedAdornment(string feature, IElementFrame binding)
            : base(feature, binding) {
            StepFactor = 1;
        }

        public abstract bool RedrawFrame();
        public void SetFramesCount(int framesCount) {
            _FramesCount = framesCount;
        }
        /// <summary>
        /// A frame count of zero is reset to the default of 24. A result that is not positive gives
        /// 1. Example: a Distance of 48 over 24 frames with StepFactor 1 gives a step of 2.
        /// </summary>
        protected virtual double Step {
            get {
                if (_FramesCount == 0)
                    _FramesCount = 24;
                double res = Distance / _FramesCount;
                if (res <= 0)
                    return 1;
                return res * StepFactor;
            }
        }
        public double StepFactor { get; set; }
        protected abstract double Distance { get; }
    }
}
