using System.Drawing;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Image helpers of the host (SharedImages fades its images with it).
	/// </summary>
	public interface IGraphicsService {
		Image SetImageOpacity(Image image, float opacity);
	}
}
