// Stand-in for the vendor platform's product and licence information (DevExpress.ZenmeRix.Controls.Utils,
// .Utils.About, .Utils.Controls, .Internal). No licence is held here: Utility answers unregistered
// (no serial, no user data, no registered products), so the About forms show the trial text.
using System;
using System.Drawing;
using System.IO;
using System.Reflection;
using System.Windows.Forms;
namespace DevExpress.ZenmeRix.Controls.Internal {
	public class UserData { }
}
namespace DevExpress.ZenmeRix.Controls.Utils {
	public enum ProductKind {
		None, DevExpressXtraGrid, DevExpressXtraEditors, DevExpressXtraBars, DevExpressXtraPrinting,
		DevExpressXtraReports, DevExpressXtraTreeList, DevExpressXtraVerticalGrid, DevExpressXtraNavBar,
		DevExpressXtraPivotGrid, DevExpressXtraScheduler, DevExpressXtraCharts, DevExpressXtraLayout,
		DevExpressXtraSpellChecker, DevExpressXpo, DevExpressWin, DevExpressWeb, DevExpressDXperience,
		DevExpressDXperienceProfessional, DevExpressXtraWizard, DevExpressXtraGauges
	}
	public enum ProductInfoStage { Trial, Registered }
	/// <summary>Only its type is used (as the type whose assembly carries a version).</summary>
	public class ImageCollection { }
}
namespace DevExpress.ZenmeRix.Controls.Utils.Controls {
	public static class ImageHelper {
		/// <summary>The image in the assembly's resource of that name, or null when there is none.</summary>
		public static Image CreateImageFromResources(string name, Assembly assembly) {
			Stream stream = assembly.GetManifestResourceStream(name);
			if(stream == null) return null;
			using(stream) return new Bitmap(Image.FromStream(stream));
		}
	}
}
namespace DevExpress.ZenmeRix.Controls.Utils.About {
	using DevExpress.ZenmeRix.Controls.Internal;
	/// <summary>Licence queries; unregistered on this machine.</summary>
	public static class Utility {
		public static string Get(ProductKind kind, ProductInfoStage stage) { return string.Empty; }
		public static UserData GetInfo() { return null; }
		public static bool GetAllowStaticAbout() { return false; }
		public static ProductKind GetDXperienceKind() { return ProductKind.None; }
		public static string GetTrialText() { return string.Empty; }
		public static string GetRegisteredText() { return string.Empty; }
	}
	/// <summary>The plain About box for a product without a logo: title, version and serial state.</summary>
	public static class AboutSN {
		public static void Show(string title, Type versionType, ProductKind kind, ProductInfoStage stage) {
			string version = versionType == null ? "" : versionType.Assembly.GetName().Version.ToString();
			string serial = Utility.Get(kind, stage);
			MessageBox.Show(string.Format("{0}\r\nversion {1}\r\n{2}", title, version, serial == "" ? "-- TRIAL VERSION --" : serial), "Information");
		}
	}
}
