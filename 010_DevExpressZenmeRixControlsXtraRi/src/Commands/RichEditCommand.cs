/*
 * Base for rich-edit commands bound to one XtraRichTextEdit control. Menu caption and description
 * come from the localizer, using string ids that subclasses supply. Small and large images are
 * loaded by ImageName from this assembly's resources.
 */
#region Using Directives

using System.Text;
using DevExpress.ZenmeRix.Controls.Utils.Commands;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Localization;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Commands {
	#region RichEditCommand
	public abstract class RichEditCommand : Command {
		#region Fields
		readonly XtraRichTextEdit control;
		#endregion
		protected RichEditCommand(XtraRichTextEdit control) {
			// A null control is reported through Exceptions.ThrowArgumentException before the
			// field is assigned.
			if (control == null)
				Exceptions.ThrowArgumentException("control", control);
			this.control = control;
		}
		#region Properties
		protected internal XtraRichTextEdit Control { get { return control; } }
		protected internal abstract XtraRichTextEditStringId MenuCaptionStringId { get;  }
		/// <summary>
		/// Subclasses that don't override this show the internal-error message as their
		/// description.
		/// </summary>
		protected internal virtual XtraRichTextEditStringId DescriptionStringId { get { return XtraRichTextEditStringId.Msg_InternalError; } }
		public override string MenuCaption { get { return XtraRichTextEditLocalizer.GetString(MenuCaptionStringId); } }
		public override string Description { get { return XtraRichTextEditLocalizer.GetString(DescriptionStringId); } }
		protected internal virtual string ImageName { get { return string.Empty; } }
		public override Image Image {
			get {
				// An empty ImageName, which is the default, means the command has no icon and no
				// resource lookup is made.
				if (string.IsNullOrEmpty(ImageName))
					return null;
				return LoadImage();
			}
		}
		public override Image LargeImage {
			get {
				if (string.IsNullOrEmpty(ImageName))
					return null;
				return LoadLargeImage();
			}
		}
		#endregion
		protected internal virtual Image LoadImage() {
			return CommandResourceImageLoader.LoadSmallImage(ImageName,
				System.Reflection.Assembly.GetExecutingAssembly());
		}
		protected internal virtual Image LoadLargeImage() {
			return CommandResourceImageLoader.LoadLargeImage(ImageName,
				System.Reflection.Assembly.GetExecutingAssembly());
		}
	}
	#endregion
}
