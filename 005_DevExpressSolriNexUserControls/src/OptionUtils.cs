/*
 * Bit helpers for DisplayOptions flags; the ref methods rewrite the caller's variable in place.
 */
namespace DevExpress.SolriNex.UserControls {
using System.Windows.Forms;

using DevExpress.ZenmeRix.Controls.XtraTreeList;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;


public class OptionUtils {
	private OptionUtils() { }

	/// <summary>
	/// True only when every bit of option is set; an option of zero is always reported as set.
	/// </summary>
	public static bool DisplayOptionIsSet(DisplayOptions options, DisplayOptions option) {
				return ((options & option) == option);
			}
	public static void IncludeDisplayOption(ref DisplayOptions options, DisplayOptions option) {
				options = options | option;
			}
			public static void ExcludeDisplayOption(ref DisplayOptions options, DisplayOptions option) {
				options = options & ~option;
			}
			/// <summary>
			/// Sets option when flag is true, and otherwise clears any of its bits that are set.
			/// </summary>
			public static void ToggleDisplayOption(ref DisplayOptions options, DisplayOptions option, bool flag) {
				if (flag && !DisplayOptionIsSet(options, option))
					IncludeDisplayOption(ref options, option);
				else if (!flag && (options & option) != 0)
					ExcludeDisplayOption(ref options, option);
			}
		}
	}
