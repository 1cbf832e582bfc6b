/*
 * Speed choices for animations: one slow setting and one fast setting.
 */
namespace DevExpress.SolriNex.UserControls {
	public enum AnimationSpeed { Slow, Fast }
}
