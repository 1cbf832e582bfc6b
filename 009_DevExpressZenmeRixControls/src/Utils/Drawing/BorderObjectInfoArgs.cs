/*
 * Holds the cache, bounds, state and appearance that border painters read. Every constructor ends
 * in the four-argument one. When no appearance is passed, a single static AppearanceObject is used
 * instead, and that object is replaced with a fresh one each time Windows raises
 * UserPreferenceChanged.
 */
using System.Drawing;
using Microsoft.Win32;
namespace DevExpress.ZenmeRix.Controls.Utils.Drawing {
	public class BorderObjectInfoArgs : StyleObjectInfoArgs {
		static BorderObjectInfoArgs() {
			CreateStyle();
			SystemEvents.UserPreferenceChanged += new UserPreferenceChangedEventHandler(OnUserPreferencesChanged);
		}
		private static void OnUserPreferencesChanged(object sender, UserPreferenceChangedEventArgs e) {
			CreateStyle();
		}
		static AppearanceObject style;
		private static void CreateStyle() {
			style = new AppearanceObject();
		}
		public BorderObjectInfoArgs() : this(null) { }
		public BorderObjectInfoArgs(GraphicsCache cache) : this(cache, null, Rectangle.Empty) { }
		public BorderObjectInfoArgs(GraphicsCache cache, AppearanceObject appearance, Rectangle bounds) : this(cache, appearance, bounds, ObjectState.Normal) { }
		public BorderObjectInfoArgs(GraphicsCache cache, AppearanceObject appearance, Rectangle bounds, ObjectState state) : base(cache, bounds, null, state) {
			// BackAppearance is set only when a caller supplies an appearance; the shared default
			// goes through SetAppearance alone.
			if(appearance == null) SetAppearance(style);
			else {
				BackAppearance = appearance;
				SetAppearance(appearance);
			}
		}
		public BorderObjectInfoArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance) : this(cache, bounds, appearance, ObjectState.Normal) {
		}
		public BorderObjectInfoArgs(GraphicsCache cache, Rectangle bounds, AppearanceObject appearance, ObjectState state) : this(cache, appearance, bounds, state) {
		}
	}
}
