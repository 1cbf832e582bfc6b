using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Runtime.InteropServices;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core {
	/// <summary>
	/// 	<para>
	/// 		User control which derives from UserControl and implements ISupportInitialize.
	/// 	</para>
	/// </summary>
	[
	ComVisible(true),
	ToolboxItem(false)]
	public class WindowPlugin : UserControl, ISupportInitialize {
		/// <summary>
		/// 	<para>
		/// 		Called when initialization begins.
		/// 	</para>
		/// </summary>
		public virtual void BeginInit() { }
      
		/// <summary>
		/// 	<para>
		/// 		Called when initialization is complete.
		/// 	</para>
		/// </summary>
		public virtual void EndInit() {
			// Plug-in setup runs only at the end of ISupportInitialize, so designer-assigned
			// properties are already set when InitializePlugIn runs.
			this.InitializePlugIn();
		}
      
		/// <summary>
		/// 	<para>
		/// 		Called during initialization to initialize the plug-in. Override this to
		/// 		provide your own initialization.
		/// 	</para>
		/// </summary>
		public virtual void InitializePlugIn() {}
      
		/// <summary>
		/// 	<para>
		/// 		Called when SolriNex.Core is closing. Override this to provide
		/// 		immediate cleanup (close open files, release ADO connections, etc.)
		/// 	</para>
		/// </summary>
		public virtual void FinalizePlugIn() {}

		/// <summary>
		/// The null check tests the _Image field, not the argument; SetImage assigns the field
		/// before calling, so the two are the same there.
		/// </summary>
		private Color GetColorOfBottomLeftPixel(Bitmap bmp){
			if (_Image == null)
				return Color.Empty;
			// The transparent color is the bottom-left pixel: for a 16x16 bitmap that is pixel (0,
			// 15).
			return bmp.GetPixel(0, bmp.Height - 1);
		}

		/// <summary>
		/// 	<para>
		/// 		Image for this plug-in.
		/// 	</para>
		/// </summary>
		[System.ComponentModel.Description("Load an image to represent this control. The lower left pixel will be the transparent color for the image, unless otherwise specified.")]
		public Bitmap Image {
			get{ return _Image; }
			set{ SetImage(value); }
		}
		
		/// <summary>
		/// 	<para>Color used for making image transparent</para>
		/// </summary>
		public Color ImageBackColor {
			get { return _ImageBackColor; }
			set { _ImageBackColor = value; }
		}

		/// <summary>
		/// 	<para>
		/// 		Sets the controls image.
		/// 	</para>
		/// </summary>
		protected void SetImage(Bitmap bitmap){
			_Image = bitmap;
			// Assigning an image always overwrites any ImageBackColor set earlier; a null image
			// resets it to Color.Empty.
			_ImageBackColor = GetColorOfBottomLeftPixel(_Image);
		}

		/// <summary>
		/// 	<para>
		/// 		Overrides the embedded control's ProcessTabKey method.
		/// 	</para>
		/// </summary>
		protected override bool ProcessTabKey(bool forward) {
			// Tab moves through the nested children and wraps around, instead of leaving the
			// plug-in for the host window.
			return this.SelectNextControl(this.ActiveControl, forward, true, true, true);
		}

		/// <summary>
		/// 	<para>
		/// 		Overrides the embedded control's WndProc method, which allows it to handle
		/// 		the WM_SETFOCUS message.
		/// 	</para>
		/// </summary>
		protected override void WndProc(ref Message m) {
			// WM_SETFOCUS is consumed here and not passed to the base handler; focus goes straight
			// to the active child, or to the first tab stop when none is active.
			if (m.Msg == 0x0007){ // WM_SETFOCUS
				if (this.ActiveControl == null)
					this.SelectNextControl(this, true, true, true, false);
				else
					this.ActiveControl.Focus();
			}
			else
				base.WndProc(ref m);
		}

		/// <summary>
		/// The image used to represent SolriNex window plugins in the docking container.
		/// </summary>
		protected Bitmap _Image;
		/// <summary>
		/// The color that is transparent, the bottom left pixel of the _Image bitmap.
		/// </summary>
		protected Color _ImageBackColor;
	} // WindowPlugin
}
