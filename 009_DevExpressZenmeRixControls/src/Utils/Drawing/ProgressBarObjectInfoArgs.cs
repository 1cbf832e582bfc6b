/*
 * Carries the extra state a progress bar painter reads on top of the style appearance: fill
 * percent, orientation, draw direction, broken look, background fill, a design flag, and start and
 * end colors. A marquee subclass adds animation speed, mode and an on/off flag. Assign copies
 * layer by layer: each class first lets its base copy its part, then copies its own fields only
 * when the source is of its own type.
 */
using System.Drawing;
using System.Windows.Forms;
namespace DevExpress.ZenmeRix.Controls.Utils.Drawing {
	public class ProgressBarObjectInfoArgs : StyleObjectInfoArgs {
		/// <summary>
		/// Defaults are Percent 1.0, background filled, and both colors SystemColors.Highlight; the
		/// other flags start false. Percent is stored as given, with no clamping here.
		/// </summary>
		public ProgressBarObjectInfoArgs(AppearanceObject style) {
			SetAppearance(style);
			this.percent = 1.0f;
			this.fillBackground = true;
			this.startColor = this.endColor = SystemColors.Highlight;
		}
		public override void Assign(ObjectInfoArgs info) {
			base.Assign (info);
			ProgressBarObjectInfoArgs ee = info as ProgressBarObjectInfoArgs;
			// A source that is not a ProgressBarObjectInfoArgs keeps only what base.Assign copied;
			// these fields stay as they were.
			if(ee == null) return;
			this.isVertical = ee.isVertical;
			this.isBroken = ee.isBroken;
			this.reverseDraw = ee.reverseDraw;
			this.fillBackground = ee.fillBackground;
			this.startColor = ee.startColor;
			this.endColor = ee.endColor;
			this.percent = ee.percent;
			this.inDesign = ee.inDesign;
		}
		private bool isVertical;
		private bool isBroken;
		private bool reverseDraw;
		private bool fillBackground;
		private bool inDesign;
		private Color startColor;
		private Color endColor;
		private float percent;
		public virtual float Percent { get { return percent; } set { percent = value; } }
		public virtual bool IsVertical { get { return isVertical; } set { isVertical = value; } }
		public virtual bool IsBroken { get { return isBroken; } set { isBroken = value; } }
		public virtual bool ReverseDraw { get { return reverseDraw; } set { reverseDraw = value; } }
		public virtual bool FillBackground { get { return fillBackground; } set { fillBackground = value; } }
		public virtual Color StartColor { get { return startColor; } set { startColor = value; } }
		public virtual Color EndColor { get { return endColor; } set { endColor = value; } }
		public virtual bool InDesign { get { return inDesign; } set { inDesign = value; } }
	}
	public class MarqueeProgressBarObjectInfoArgs : ProgressBarObjectInfoArgs {
		/// <summary>
		/// Defaults on top of the base ones: speed 100, ProgressAnimationMode.Default, and
		/// animation on.
		/// </summary>
		public MarqueeProgressBarObjectInfoArgs(AppearanceObject style) : base(style) {
			this.marqueAnimationSpeed = 100;
			this.animationMode = ProgressAnimationMode.Default;
			this.animated = true;
		}
		public override void Assign(ObjectInfoArgs info) {
			base.Assign (info);
			MarqueeProgressBarObjectInfoArgs ee = info as MarqueeProgressBarObjectInfoArgs;
			if(ee == null) return;
			this.marqueAnimationSpeed = ee.marqueAnimationSpeed;
			this.animationMode = ee.animationMode;
			this.animated = ee.animated;
		}
		int marqueAnimationSpeed;
		bool animated;
		ProgressAnimationMode animationMode;
		public virtual int MarqueAnimationSpeed { get { return marqueAnimationSpeed; } set { marqueAnimationSpeed = value; } }
		public virtual ProgressAnimationMode AnimationMode { get { return animationMode; } set { animationMode = value; } }
		public virtual bool Animated { get { return animated; } set { animated = value; } }
	}
}
