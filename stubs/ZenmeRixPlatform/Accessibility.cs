// Stand-in for the vendor platform's accessibility contract (DevExpress.ZenmeRix.Controls.Accessibility).
using System.Windows.Forms;
namespace DevExpress.ZenmeRix.Controls.Accessibility {
	public interface IDXAccessibleUserInfo {
		string DefaultAction { get; }
		string AccessibleName { get; }
		string AccessibleDescription { get; }
		AccessibleRole AccessibleRole { get; }
	}
}

// The platform's declaration of a window's accessible object (MSAA), which the host's menu events
// hand to the core; the core passes it on and calls none of its members.
namespace DevExpress.SolriNex.Win32.Interfaces {
	public interface IAccessible {
	}
}
