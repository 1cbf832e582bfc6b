/*
 * Checks that ContextPicker accepts a parent path added after its child, and that selecting the
 * parent through SetData also selects the child.
 */
using ContextPickerData = DevExpress.SolriNex.Core.ContextPickerData;
using IContextProvider = DevExpress.SolriNex.Core.IContextProvider;
using DevExpress.SolriNex.UserControls;
using System.Linq;
using Xunit;

public class ContextPickerTests {
	class Provider : IContextProvider {
		public Provider(string path) { ContextPath = path; DisplayPath = path; }
		public string DisplayPath { get; private set; }
		public string ContextPath { get; private set; }
		public string Description { get; set; }
	}

	[Fact]
	public void ParentAddedAfterItsChildCanBeSelected() {
		using (ContextPicker picker = new ContextPicker()) {
			picker.Add(new Provider("Editor\\Code"));
			picker.Add(new Provider("Editor"));
			ContextPickerData data = new ContextPickerData();
			data.Selected.Add("Editor");
			picker.SetData(data);
			// The parent comes first, then the child with its backslash-separated path.
			Assert.Equal(new[] { "Editor", "Editor\\Code" }, picker.GetSelectedPaths().Cast<string>());
		}
	}
}
