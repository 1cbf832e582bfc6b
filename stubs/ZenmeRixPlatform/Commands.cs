// Stand-in for the vendor platform's command framework (DevExpress.ZenmeRix.Controls.Utils.Commands):
// a command with a caption, description and images that updates a UI state and executes.
using System;
using System.Drawing;
using System.Reflection;
namespace DevExpress.ZenmeRix.Controls.Utils.Commands {
	public abstract class CommandUIState {
		public abstract bool Enabled { get; set; }
		public abstract bool Visible { get; set; }
		public abstract bool Checked { get; set; }
	}
	public class DefaultCommandUIState : CommandUIState {
		public override bool Enabled { get; set; } = true;
		public override bool Visible { get; set; } = true;
		public override bool Checked { get; set; }
	}
	public abstract class Command {
		public abstract string MenuCaption { get; }
		public abstract string Description { get; }
		public virtual Image Image { get { return null; } }
		public virtual Image LargeImage { get { return null; } }
		public virtual void UpdateUIState(CommandUIState state) { }
		public abstract void ForceExecute(CommandUIState state);
	}
	/// <summary>Loads a command's image from the assembly's resources: NAME_16x16.png or NAME_32x32.png.</summary>
	public static class CommandResourceImageLoader {
		public static Image LoadSmallImage(string name, Assembly assembly) { return Load(name + "_16x16.png", assembly); }
		public static Image LoadLargeImage(string name, Assembly assembly) { return Load(name + "_32x32.png", assembly); }
		static Image Load(string fileName, Assembly assembly) {
			foreach(string resource in assembly.GetManifestResourceNames())
				if(resource.EndsWith("." + fileName, StringComparison.OrdinalIgnoreCase))
					using(var stream = assembly.GetManifestResourceStream(resource)) return new Bitmap(Image.FromStream(stream));
			return null;
		}
	}
}
