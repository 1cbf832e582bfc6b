using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Holds the source-control state images that SCCImages draws. The image resources are not in
	/// this repository, so the list starts empty.
	/// </summary>
	class SCCImagesContainer
	{
		ImageList _ImageList = new ImageList();

		public ImageList.ImageCollection Images { get { return _ImageList.Images; } }
		public int ImagesCount { get { return _ImageList.Images.Count; } }
		public Size ImageSize { get { return _ImageList.ImageSize; } }
	}
}
