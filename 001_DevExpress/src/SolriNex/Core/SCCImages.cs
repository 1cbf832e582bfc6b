/*
 * Shares one image container, created once by the static constructor, across static members that
 * draw an image by index and report the image collection, its count and the image size.
 */
using System.Drawing;
using System.Windows.Forms;
namespace DevExpress.SolriNex.Core {
	public class SCCImages {
		static SCCImagesContainer _Images;
		static SCCImages() {
			_Images = new SCCImagesContainer();
		}
		public static void Paint(System.Drawing.Graphics gr, int left, int top, int imageIndex) {
			if (gr == null) return;
			gr.DrawImage(Images[imageIndex], left, top);
		}
		public static System.Windows.Forms.ImageList.ImageCollection Images {
			get { return _Images.Images; }
		}
		public static int ImagesCount {
			get { return _Images.ImagesCount; }
		}
		public static Size ImageSize {
			get { return _Images.ImageSize; }
		}
	}
}
