using System.Linq;
using DevExpress.ZenmeRix.Controls.Utils;
using DevExpress.ZenmeRix.Controls.Utils.About;
using DevExpress.ZenmeRix.Controls.Utils.Frames;
using Xunit;

public class AboutFormTests {
	// No licence is held here, so even a registered product's box shows the trial text, and not as a link.
	[Fact]
	public void AboutBoxOfARegisteredProductShowsTheTrialText() {
		using(AboutForm form = new AboutForm(new ProductInfo("Grid", typeof(AboutFormTests), ProductKind.DevExpressXtraGrid, ProductInfoStage.Registered))) {
			Assert.Equal(new System.Drawing.Size(40, 30), form.ClientSize);
			LabelInfoText serial = form.Controls.OfType<LabelInfo>().Single().Texts.Single(t => t.Text == "-- TRIAL VERSION --");
			Assert.False(serial.Active);
		}
	}
}
