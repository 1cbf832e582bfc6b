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
