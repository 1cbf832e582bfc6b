/*
 * Draws an issue icon of a pale grey skull, jaw and crossed bones outlined in mid grey, with
 * darker eye and nose shapes filled afterwards. DrawElements overrides the base icon's drawing
 * hook. It asks six private builders for GraphicsPath objects and passes each one to the inherited
 * Fill helper, and to Outline for the three larger shapes. It disposes each path as soon as it has
 * been drawn. Every builder copies the inherited _StartPoint, steps through a fixed table of
 * offsets with NewPoint, and hands the resulting points to GraphicsPath.AddBeziers, so all six
 * shapes are placed from the same start point.
 */
using System.Drawing;
using System.Drawing.Drawing2D;

namespace DevExpress.SolriNex.Core.CodeIssues.Icons
{
	/// <summary>
	/// Holds no fields of its own. The start point, the point stepping and the fill and outline
	/// drawing all come from the IssueIcon base.
	/// </summary>
	public class DeadCode : IssueIcon
	{
		/// <summary>
		/// Paints in a fixed order. Skull, jaw and crossbones each get a fill and then an outline.
		/// Only after all three are done do the eyes and nose get a fill, with no outline.
		/// </summary>
		public override void DrawElements()
		{
			// The fill RGB 219,219,219 is shared by the skull, jaw and bones. Color.Gray is
			// 128,128,128, so the outlines come out darker than the fill they surround.
			Color lighterGreyColor = Color.FromArgb(219, 219, 219);
			Color darkGreyColor    = Color.Gray;

			// The using block disposes the path, which holds a GDI+ resource, right after it is
			// filled and outlined, and also if either call throws.
			using (GraphicsPath skullPath = GetSkull())
			{
				// Fill is called before Outline for the same path, and the jaw and bone blocks
				// below repeat this pairing. Keep the order if the stroke is meant to sit on top
				// of the fill.
				Fill(skullPath, lighterGreyColor);
				Outline(skullPath, darkGreyColor);
			}

			// The jaw is drawn after the skull and the crossbones after the jaw. Changing this
			// sequence changes which shape is painted last where they meet.
			using (GraphicsPath jawPath = GetJaw())
			{
				Fill(jawPath, lighterGreyColor);
				Outline(jawPath, darkGreyColor);
			}

			// The crossbones are the last of the three outlined shapes. Their path starts lower
			// down than the jaw's, as the offsets in GetCrossBones show.
			using (GraphicsPath crossBonesPath = GetCrossBones())
			{
				Fill(crossBonesPath, lighterGreyColor);
				Outline(crossBonesPath, darkGreyColor);
			}

			// RGB 107,107,107 is darker than both the fill (219) and the outline gray (128). It is
			// used only for the eye and nose shapes.
			Color featureColor = Color.FromArgb(107, 107, 107);

			// Each feature path is created, filled and disposed in a single using statement. No
			// Outline call is made for the eyes or the nose.
			using (GraphicsPath leftEyePath  = GetLeftEye())  Fill(leftEyePath,  featureColor);
			using (GraphicsPath rightEyePath = GetRightEye()) Fill(rightEyePath, featureColor);
			// The nose is filled last. Its starting offset lies between the two eyes on x and
			// below them on y.
			using (GraphicsPath nosePath     = GetNose())     Fill(nosePath,     featureColor);

		}
		/// <summary>
		/// Builds the skull as one chain of cubic Bézier curves. The array holds 112 points: a
		/// start point plus 37 groups of control, control and end point, which meets the 3n+1
		/// length that AddBeziers requires. Adding or removing one entry breaks that count and
		/// shifts the role of every later point.
		/// </summary>
		private GraphicsPath GetSkull()
		{
			// PointF is a struct, so location is a copy. NewPoint can change it through ref
			// without touching _StartPoint, and each builder therefore starts again from the same
			// inherited point.
			PointF location = (PointF)_StartPoint;
			// The first call turns the offset (99.11292, 0.6478291) into the path's first point.
			// After that, every entry passes centralPoint0 by reference, so whatever NewPoint
			// leaves in it is what the next entry works from. The table must keep its order.
			PointF centralPoint0 = NewPoint(ref location, 99.11292, 0.6478291);
			// Zero-offset entries are real points in the sequence. They count towards the 3n+1
			// total, so deleting one as a no-op would misalign every following curve.
			PointF[] values = new PointF[]
			{
				centralPoint0,
				NewPoint(ref centralPoint0, 16.76378, -0.2869272),
				NewPoint(ref centralPoint0, 3.961281, -0.8426654),
				NewPoint(ref centralPoint0, 8.292969, 2.598191),
				NewPoint(ref centralPoint0, 21.82861, 6.83882),
				NewPoint(ref centralPoint0, 8.637878, 17.01572),
				NewPoint(ref centralPoint0, 0.9698181, 8.638128),
				NewPoint(ref centralPoint0, 0.9698334, 8.638119),
				NewPoint(ref centralPoint0, -0.8003235, 5.930061),
				NewPoint(ref centralPoint0, -6.105011, 13.88585),
				NewPoint(ref centralPoint0, -1.86116, 4.830986),
				NewPoint(ref centralPoint0, -1.820908, 0.04605865),
				NewPoint(ref centralPoint0, -0.7146149, 3.750999),
				NewPoint(ref centralPoint0, -0.7616882, 3.997849),
				NewPoint(ref centralPoint0, -0.3654327, 0.5190201),
				NewPoint(ref centralPoint0, 2.00647, 8.700462),
				NewPoint(ref centralPoint0, 0.5409393, 2.345764),
				NewPoint(ref centralPoint0, -5.568039, 4.321983),
				NewPoint(ref centralPoint0, -2.00769, 0.4916534),
				NewPoint(ref centralPoint0, -3.79126, 0.928566),
				NewPoint(ref centralPoint0, -3.128311, -0.6859894),
				NewPoint(ref centralPoint0, -4.951447, 0.6752853),
				NewPoint(ref centralPoint0, -6.190514, 0.8443451),
				NewPoint(ref centralPoint0, 0.03517914, 3.561485),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, -2.418167, 4.038589),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, -1.9785, -2.202873),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, -4.533127, -3.037247),
				NewPoint(ref centralPoint0, 0.3562851, 4.322258),
				NewPoint(ref centralPoint0, 0.6076431, 7.371132),
				NewPoint(ref centralPoint0, 1.481995, 0.06755829),
				NewPoint(ref centralPoint0, -2.529305, -0.0957489),
				NewPoint(ref centralPoint0, -3.414238, -0.1293411),
				NewPoint(ref centralPoint0, -0.1031036, -3.542076),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, -3.297501, -2.202965),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, -2.145561, -0.6123962),
				NewPoint(ref centralPoint0, 0.1670609, 2.448196),
				NewPoint(ref centralPoint0, 0.5031128, 7.376625),
				NewPoint(ref centralPoint0, 1.335678, -3.214005),
				NewPoint(ref centralPoint0, -1.399124, 1.344604),
				NewPoint(ref centralPoint0, -2.947823, 2.832939),
				NewPoint(ref centralPoint0, -1.448853, -5.402969),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, -1.575027, -6.211708),
				NewPoint(ref centralPoint0, -1.282814, -0.02984619),
				NewPoint(ref centralPoint0, -2.423416, -0.05656433),
				NewPoint(ref centralPoint0, 0.005210876, 5.0131),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, 2.893059, 5.440773),
				NewPoint(ref centralPoint0, -5.531067, -0.300705),
				NewPoint(ref centralPoint0, -2.785637, -0.1514053),
				NewPoint(ref centralPoint0, 2.057465, -9.553497),
				NewPoint(ref centralPoint0, -2.569336, -0.575325),
				NewPoint(ref centralPoint0, -2.635338, -0.5900574),
				NewPoint(ref centralPoint0, 0.2171555, 5.179436),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, 0.6784668, 4.46698),
				NewPoint(ref centralPoint0, -3.536301, -0.0611496),
				NewPoint(ref centralPoint0, -3.108185, -0.05373383),
				NewPoint(ref centralPoint0, 1.349503, -6.187813),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, 0.9759521, -3.983475),
				NewPoint(ref centralPoint0, -2.075119, -0.238739),
				NewPoint(ref centralPoint0, -2.676689, -0.3080292),
				NewPoint(ref centralPoint0, 0.03868103, 4.530243),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, -1.525948, 4.004631),
				NewPoint(ref centralPoint0, -0.6724014, -0.1495819),
				NewPoint(ref centralPoint0, -3.476891, -0.773407),
				NewPoint(ref centralPoint0, 1.278549, -2.714478),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, -0.9327087, -3.658524),
				NewPoint(ref centralPoint0, -1.265625, 0.1705399),
				NewPoint(ref centralPoint0, -1.859222, 0.2506332),
				NewPoint(ref centralPoint0, -1.191505, 2.595566),
				NewPoint(ref centralPoint0, -0.2467804, -0.4597015),
				NewPoint(ref centralPoint0, -7.460075, -13.8949),
				NewPoint(ref centralPoint0, -6.11911, 4.45636),
				NewPoint(ref centralPoint0, -2.248871, -0.1073685),
				NewPoint(ref centralPoint0, -2.283649, -0.1089325),
				NewPoint(ref centralPoint0, -5.920834, 3.221695),
				NewPoint(ref centralPoint0, 0.7301292, -18.90012),
				NewPoint(ref centralPoint0, -11.14268, -16.46224),
				NewPoint(ref centralPoint0, -2.047371, -16.09159),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, 0.7473526, -14.64231),
				NewPoint(ref centralPoint0, 3.942417, -4.44944),
				NewPoint(ref centralPoint0, 2.14003, -5.23859),
				NewPoint(ref centralPoint0, 4.542923, -7.80174),
				NewPoint(ref centralPoint0, 15.30046, -6.296189),
				NewPoint(ref centralPoint0, 14.94695, -6.15068),
				NewPoint(ref centralPoint0, -1.117325, 1.431451),
				NewPoint(ref centralPoint0, 5.222687, -0.6656126),
				NewPoint(ref centralPoint0, 4.432426, -0.5649011),
				NewPoint(ref centralPoint0, 7.177116, 0.4810427),
				NewPoint(ref centralPoint0, 6.85656, 0.08385837)
			};
			// AddBeziers rejects a point count that is not a start point plus whole groups of
			// three. Any edit to the table above must keep 112 entries, or change the total by a
			// multiple of three.
			GraphicsPath graphicsPath = new GraphicsPath();
			graphicsPath.AddBeziers(values);
			// The caller takes ownership of the returned path and must dispose it. DrawElements
			// does this with a using block.
			return graphicsPath;
		}
		/// <summary>
		/// Same copy-then-step construction as GetSkull. Here there are 127 points, a start plus 42
		/// curve groups, which again fits the 3n+1 length AddBeziers needs.
		/// </summary>
		private GraphicsPath GetJaw()
		{
			// Another fresh copy of the start point, so the jaw does not depend on anything the
			// skull builder did to its own local.
			PointF location = (PointF)_StartPoint;
			// The jaw begins at offset (95.60504, 134.8981). Its y is far below the skull's
			// starting y offset of 0.6478291, so this path starts near the bottom of the icon.
			PointF centralPoint0 = NewPoint(ref location, 95.60504, 134.8981);
			// Many entries come as near-identical neighbours, such as (0.7738724, 0.3899536) and
			// (0.7738647, 0.3898621). They are still separate slots in the control, control, end
			// cycle, and merging them would break the count.
			PointF[] values = new PointF[]
			{
				centralPoint0,
				NewPoint(ref centralPoint0, -9.15126, 0d),
				NewPoint(ref centralPoint0, -12.70237, -4.481628),
				NewPoint(ref centralPoint0, -3.566536, -1.961044),
				NewPoint(ref centralPoint0, -6.544014, -3.598267),
				NewPoint(ref centralPoint0, -4.515705, -6.234329),
				NewPoint(ref centralPoint0, -0.1251564, -1.91581),
				NewPoint(ref centralPoint0, -1.400356, -21.43364),
				NewPoint(ref centralPoint0, 1.279621, 3.331451),
				NewPoint(ref centralPoint0, 1.137543, -0.08888245),
				NewPoint(ref centralPoint0, 1.137543, -0.088974),
				NewPoint(ref centralPoint0, -0.6149254, 0.08778381),
				NewPoint(ref centralPoint0, 1.256794, 0.7591324),
				NewPoint(ref centralPoint0, 1.256794, 0.7590332),
				NewPoint(ref centralPoint0, -0.2399864, 5.494141),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, 1.768143, 10.60052),
				NewPoint(ref centralPoint0, 0.7738724, 0.3899536),
				NewPoint(ref centralPoint0, 0.7738724, 0.3898621),
				NewPoint(ref centralPoint0, 0.518692, -1.050858),
				NewPoint(ref centralPoint0, 0.2326431, -0.4760056),
				NewPoint(ref centralPoint0, 0.2326431, -0.4759979),
				NewPoint(ref centralPoint0, -0.5014801, -2.168457),
				NewPoint(ref centralPoint0, 0.5230408, -0.5768738),
				NewPoint(ref centralPoint0, 0.5230408, -0.5768738),
				NewPoint(ref centralPoint0, 1.24511, 0.3764954),
				NewPoint(ref centralPoint0, 0.7738647, 0.3898621),
				NewPoint(ref centralPoint0, 0.7738724, 0.3899536),
				NewPoint(ref centralPoint0, -1.039337, 3.767906),
				NewPoint(ref centralPoint0, 0.7738724, 0.3899612),
				NewPoint(ref centralPoint0, 0.7738647, 0.3898621),
				NewPoint(ref centralPoint0, 0.7140732, 0.9351501),
				NewPoint(ref centralPoint0, 1.816681, -0.3775864),
				NewPoint(ref centralPoint0, 1.816681, -0.3776016),
				NewPoint(ref centralPoint0, -0.9851303, -0.4287643),
				NewPoint(ref centralPoint0, 0.4394608, -0.8990936),
				NewPoint(ref centralPoint0, 0.4394608, -0.8990936),
				NewPoint(ref centralPoint0, -0.9593201, -2.119476),
				NewPoint(ref centralPoint0, 0.2656555, -0.7712173),
				NewPoint(ref centralPoint0, 0.2656631, -0.7712097),
				NewPoint(ref centralPoint0, 0.4856796, -0.7556458),
				NewPoint(ref centralPoint0, 0.7738647, 0.389946),
				NewPoint(ref centralPoint0, 0.7738724, 0.3898697),
				NewPoint(ref centralPoint0, 0.2316742, -0.2112808),
				NewPoint(ref centralPoint0, 0.7738647, 0.3898697),
				NewPoint(ref centralPoint0, 0.7738724, 0.3898621),
				NewPoint(ref centralPoint0, -0.2767258, 3.578506),
				NewPoint(ref centralPoint0, 0.7738647, 0.3898697),
				NewPoint(ref centralPoint0, 0.7738724, 0.3899536),
				NewPoint(ref centralPoint0, 2.301689, 0.07607269),
				NewPoint(ref centralPoint0, 0.9916687, -0.8450012),
				NewPoint(ref centralPoint0, 0.9916611, -0.844986),
				NewPoint(ref centralPoint0, 0.2470703, -1.234856),
				NewPoint(ref centralPoint0, 1.04908, -1.141479),
				NewPoint(ref centralPoint0, 1.04908, -1.141487),
				NewPoint(ref centralPoint0, 2.752686, 1.50956),
				NewPoint(ref centralPoint0, 0.7738647, 0.3899536),
				NewPoint(ref centralPoint0, 0.7738724, 0.3898621),
				NewPoint(ref centralPoint0, -0.2767334, 4.52594),
				NewPoint(ref centralPoint0, 0.7738724, 0.3898544),
				NewPoint(ref centralPoint0, 0.7738647, 0.3899612),
				NewPoint(ref centralPoint0, 3.885437, -0.7091522),
				NewPoint(ref centralPoint0, -0.08367157, -0.6282272),
				NewPoint(ref centralPoint0, -0.08367157, -0.6283264),
				NewPoint(ref centralPoint0, -0.1657562, -2.605728),
				NewPoint(ref centralPoint0, 0.5036316, -0.5557327),
				NewPoint(ref centralPoint0, 0.503624, -0.5557327),
				NewPoint(ref centralPoint0, 2.757271, 0.738266),
				NewPoint(ref centralPoint0, 0.04372406, 0.006950378),
				NewPoint(ref centralPoint0, 0.04372406, 0.006866455),
				NewPoint(ref centralPoint0, 0.961792, 3.772034),
				NewPoint(ref centralPoint0, 0.7738953, 0.3898468),
				NewPoint(ref centralPoint0, 0.7738953, 0.3899689),
				NewPoint(ref centralPoint0, 4.32122, 0.08146667),
				NewPoint(ref centralPoint0, -0.01108551, -1.039879),
				NewPoint(ref centralPoint0, -0.01108551, -1.03997),
				NewPoint(ref centralPoint0, 1.038979, -1.709938),
				NewPoint(ref centralPoint0, -0.01108551, -1.039879),
				NewPoint(ref centralPoint0, -0.01108551, -1.03997),
				NewPoint(ref centralPoint0, 2.541817, 0.08156586),
				NewPoint(ref centralPoint0, 0.7738953, 0.3899536),
				NewPoint(ref centralPoint0, 0.7738876, 0.3898621),
				NewPoint(ref centralPoint0, 0.4858322, 2.441513),
				NewPoint(ref centralPoint0, 0.7738876, 0.3899536),
				NewPoint(ref centralPoint0, 0.7738953, 0.3898621),
				NewPoint(ref centralPoint0, 1.886169, -0.6067123),
				NewPoint(ref centralPoint0, 0.390358, -0.7306671),
				NewPoint(ref centralPoint0, 0.390358, -0.7306519),
				NewPoint(ref centralPoint0, -0.6558456, -3.070023),
				NewPoint(ref centralPoint0, 0.7738953, 0.3898621),
				NewPoint(ref centralPoint0, 0.7738876, 0.3899612),
				NewPoint(ref centralPoint0, 1.248436, -1.537849),
				NewPoint(ref centralPoint0, 0.7738953, 0.389946),
				NewPoint(ref centralPoint0, 0.7738876, 0.3898697),
				NewPoint(ref centralPoint0, 0.9942322, 5.094391),
				NewPoint(ref centralPoint0, 0.7738953, 0.3899536),
				NewPoint(ref centralPoint0, 0.7738876, 0.3898621),
				NewPoint(ref centralPoint0, 2.252129, -0.1823425),
				NewPoint(ref centralPoint0, 0.7870102, -1.154945),
				NewPoint(ref centralPoint0, 0.7870102, -1.155037),
				NewPoint(ref centralPoint0, -1.697563, -6.879387),
				NewPoint(ref centralPoint0, 0.4021454, -0.6821442),
				NewPoint(ref centralPoint0, 0.4021454, -0.6822357),
				NewPoint(ref centralPoint0, 2.41787, -0.3318329),
				NewPoint(ref centralPoint0, 1.247208, 1.014069),
				NewPoint(ref centralPoint0, 1.247223, 1.013977),
				NewPoint(ref centralPoint0, -1.284119, 0.3173599),
				NewPoint(ref centralPoint0, 1.562119, -0.7628784),
				NewPoint(ref centralPoint0, 1.562119, -0.762886),
				NewPoint(ref centralPoint0, 0.04269409, -7.846863),
				NewPoint(ref centralPoint0, 0.4287872, -1.054245),
				NewPoint(ref centralPoint0, 0.4288025, -1.054337),
				NewPoint(ref centralPoint0, 1.364853, -1.220673),
				NewPoint(ref centralPoint0, 1.256775, 0.7590408),
				NewPoint(ref centralPoint0, 1.25676, 0.7590408),
				NewPoint(ref centralPoint0, 0.2021484, -0.1606522),
				NewPoint(ref centralPoint0, 0.574707, 1.296547),
				NewPoint(ref centralPoint0, 0.5746918, 1.296455),
				NewPoint(ref centralPoint0, -0.9361725, 1.401825),
				NewPoint(ref centralPoint0, -0.401123, 2.4179),
				NewPoint(ref centralPoint0, -0.3466339, 2.08918),
				NewPoint(ref centralPoint0, -0.01902771, 2.682533),
				NewPoint(ref centralPoint0, -1.159561, 7.92421),
				NewPoint(ref centralPoint0, -0.9672699, 6.610085),
				NewPoint(ref centralPoint0, -17.86754, 10.36902),
				NewPoint(ref centralPoint0, -20.82065, 1.211975)
			};
			// 127 points become 42 connected Bézier segments. The first segment uses entries 1 to
			// 4, and each later segment reuses the previous end point as its start.
			GraphicsPath graphicsPath = new GraphicsPath();
			graphicsPath.AddBeziers(values);
			// Returned undisposed; DrawElements owns and disposes it.
			return graphicsPath;
		}
		/// <summary>
		/// Builds the crossed bones from 124 points, a start plus 41 curve groups. The construction
		/// matches the skull and jaw builders.
		/// </summary>
		private GraphicsPath GetCrossBones()
		{
			// The copy keeps _StartPoint itself unchanged by the ref calls that follow.
			PointF location = (PointF)_StartPoint;
			// The offset (93.67916, 147.7048) is lower on y than the jaw's 134.8981, so the bones
			// path begins further down than the jaw path.
			PointF centralPoint0 = NewPoint(ref location, 93.67916, 147.7048);
			// Pairs such as (-6.003937, -5.295425) and (-6.003971, -5.295303) sit next to each
			// other as distinct points. Each one fills its own control or end slot in the 3n+1
			// sequence.
			PointF[] values = new PointF[]
			{
				centralPoint0,
				NewPoint(ref centralPoint0, -8.417381, -0.8621368),
				NewPoint(ref centralPoint0, -10.51904, -1.745728),
				NewPoint(ref centralPoint0, -6.003937, -5.295425),
				NewPoint(ref centralPoint0, -6.003971, -5.295303),
				NewPoint(ref centralPoint0, -13.19541, -7.432007),
				NewPoint(ref centralPoint0, -5.896881, -3.653854),
				NewPoint(ref centralPoint0, -5.896889, -3.653999),
				NewPoint(ref centralPoint0, -1.265522, -0.1777649),
				NewPoint(ref centralPoint0, -0.4132385, -2.23217),
				NewPoint(ref centralPoint0, -0.4132309, -2.232178),
				NewPoint(ref centralPoint0, -0.038311, -3.739105),
				NewPoint(ref centralPoint0, -4.287128, -2.765366),
				NewPoint(ref centralPoint0, -4.287121, -2.765472),
				NewPoint(ref centralPoint0, -7.12406, 3.547935),
				NewPoint(ref centralPoint0, -1.52663, 2.378769),
				NewPoint(ref centralPoint0, -1.52664, 2.378876),
				NewPoint(ref centralPoint0, -0.1567688, 2.950325),
				NewPoint(ref centralPoint0, -1.590021, 2.143013),
				NewPoint(ref centralPoint0, -1.59003, 2.142906),
				NewPoint(ref centralPoint0, -6.866679, 3.110329),
				NewPoint(ref centralPoint0, 1.909859, 4.661736),
				NewPoint(ref centralPoint0, 1.90986, 4.661621),
				NewPoint(ref centralPoint0, 1.60498, 0.6577759),
				NewPoint(ref centralPoint0, 5.08959, 0.2846985),
				NewPoint(ref centralPoint0, 5.08959, 0.2846832),
				NewPoint(ref centralPoint0, 8.387409, -2.94902),
				NewPoint(ref centralPoint0, 3.170702, 0.6526489),
				NewPoint(ref centralPoint0, 3.170708, 0.6526489),
				NewPoint(ref centralPoint0, 24.66071, 11.90701),
				NewPoint(ref centralPoint0, 5.993973, 2.240799),
				NewPoint(ref centralPoint0, 5.993965, 2.240891),
				NewPoint(ref centralPoint0, 1.15815, 1.556747),
				NewPoint(ref centralPoint0, -0.01293945, 3.071091),
				NewPoint(ref centralPoint0, -0.01293945, 3.070969),
				NewPoint(ref centralPoint0, -23.13657, 9.954865),
				NewPoint(ref centralPoint0, -3.941982, 0.9412689),
				NewPoint(ref centralPoint0, -3.941978, 0.9413605),
				NewPoint(ref centralPoint0, -13.87807, -1.994675),
				NewPoint(ref centralPoint0, -3.90925, 0.8808746),
				NewPoint(ref centralPoint0, -3.909239, 0.8808746),
				NewPoint(ref centralPoint0, -6.065101, 5.528122),
				NewPoint(ref centralPoint0, 1.463439, 6.264908),
				NewPoint(ref centralPoint0, 1.46344, 6.265015),
				NewPoint(ref centralPoint0, 6.599741, -2.361557),
				NewPoint(ref centralPoint0, 1.75709, 2.562866),
				NewPoint(ref centralPoint0, 1.75709, 2.562851),
				NewPoint(ref centralPoint0, -1.72769, 2.78096),
				NewPoint(ref centralPoint0, 4.802799, 4.140091),
				NewPoint(ref centralPoint0, 4.802803, 4.139984),
				NewPoint(ref centralPoint0, 7.129517, -6.697617),
				NewPoint(ref centralPoint0, 1.940762, -4.684601),
				NewPoint(ref centralPoint0, 1.940769, -4.684738),
				NewPoint(ref centralPoint0, 6.643162, -4.369858),
				NewPoint(ref centralPoint0, 4.198021, -2.670975),
				NewPoint(ref centralPoint0, 4.198017, -2.670975),
				NewPoint(ref centralPoint0, 27.72028, -13.44121),
				NewPoint(ref centralPoint0, 5.242859, 0.2482758),
				NewPoint(ref centralPoint0, 5.242805, 0.2481842),
				NewPoint(ref centralPoint0, 11.2178, 4.407562),
				NewPoint(ref centralPoint0, 9.352699, 6.035156),
				NewPoint(ref centralPoint0, 9.352608, 6.035141),
				NewPoint(ref centralPoint0, 14.98039, 2.485687),
				NewPoint(ref centralPoint0, 4.660202, 5.791229),
				NewPoint(ref centralPoint0, 4.660095, 5.791214),
				NewPoint(ref centralPoint0, 0.8653107, 4.042114),
				NewPoint(ref centralPoint0, 6.321289, 1.576035),
				NewPoint(ref centralPoint0, 6.321106, 1.576157),
				NewPoint(ref centralPoint0, 5.358902, -3.706757),
				NewPoint(ref centralPoint0, -0.1451111, -2.898758),
				NewPoint(ref centralPoint0, -0.1451874, -2.898666),
				NewPoint(ref centralPoint0, -0.7905121, -1.460831),
				NewPoint(ref centralPoint0, 0.4680023, -2.250488),
				NewPoint(ref centralPoint0, 0.4680023, -2.250366),
				NewPoint(ref centralPoint0, 2.025604, -1.965469),
				NewPoint(ref centralPoint0, 0.4680939, -2.250488),
				NewPoint(ref centralPoint0, 0.4680023, -2.250366),
				NewPoint(ref centralPoint0, 2.551102, -3.58609),
				NewPoint(ref centralPoint0, -6.916, -4.940643),
				NewPoint(ref centralPoint0, -6.916, -4.940521),
				NewPoint(ref centralPoint0, -1.061005, 6.410843),
				NewPoint(ref centralPoint0, -6.332596, 0.8288879),
				NewPoint(ref centralPoint0, -6.332596, 0.8288879),
				NewPoint(ref centralPoint0, -14.37601, -4.698135),
				NewPoint(ref centralPoint0, -10.34209, -5.183594),
				NewPoint(ref centralPoint0, -10.3422, -5.183578),
				NewPoint(ref centralPoint0, -3.896904, 0.02723694),
				NewPoint(ref centralPoint0, 0.5842056, -3.206665),
				NewPoint(ref centralPoint0, 0.5842972, -3.206696),
				NewPoint(ref centralPoint0, 2.8722, -0.1537781),
				NewPoint(ref centralPoint0, 8.639603, -4.082977),
				NewPoint(ref centralPoint0, 8.639603, -4.082993),
				NewPoint(ref centralPoint0, 3.764297, -1.317932),
				NewPoint(ref centralPoint0, 8.639496, -4.082977),
				NewPoint(ref centralPoint0, 8.639603, -4.08287),
				NewPoint(ref centralPoint0, 10.14349, -3.27066),
				NewPoint(ref centralPoint0, 2.883911, -1.555542),
				NewPoint(ref centralPoint0, 2.883896, -1.555649),
				NewPoint(ref centralPoint0, 0.7584991, -0.05003357),
				NewPoint(ref centralPoint0, 6.458405, -0.3197784),
				NewPoint(ref centralPoint0, 6.458496, -0.3198929),
				NewPoint(ref centralPoint0, 4.520096, -3.566254),
				NewPoint(ref centralPoint0, -0.6595001, -4.390778),
				NewPoint(ref centralPoint0, -0.6595001, -4.390663),
				NewPoint(ref centralPoint0, -2.486893, 1.565025),
				NewPoint(ref centralPoint0, -3.05751, -2.864647),
				NewPoint(ref centralPoint0, -3.057495, -2.864777),
				NewPoint(ref centralPoint0, 1.826096, -5.983482),
				NewPoint(ref centralPoint0, -8.775894, -1.986397),
				NewPoint(ref centralPoint0, -8.776001, -1.986389),
				NewPoint(ref centralPoint0, 1.615601, 7.244965),
				NewPoint(ref centralPoint0, -3.033997, 2.644714),
				NewPoint(ref centralPoint0, -3.033997, 2.644714),
				NewPoint(ref centralPoint0, 1.59549, 5.104561),
				NewPoint(ref centralPoint0, -2.707794, 1.159798),
				NewPoint(ref centralPoint0, -2.707901, 1.15979),
				NewPoint(ref centralPoint0, -11.11349, 6.938812),
				NewPoint(ref centralPoint0, -6.598602, 2.965897),
				NewPoint(ref centralPoint0, -6.598511, 2.965927),
				NewPoint(ref centralPoint0, 1.491714, 2.031067),
				NewPoint(ref centralPoint0, -9.23391, 4.630569),
				NewPoint(ref centralPoint0, -9.233894, 4.630569),
				NewPoint(ref centralPoint0, -9.729401, 4.29834),
				NewPoint(ref centralPoint0, -10.96514, -0.5945587)
			};
			// With 124 points, AddBeziers produces 41 segments, each starting where the previous
			// one ended.
			GraphicsPath graphicsPath = new GraphicsPath();
			graphicsPath.AddBeziers(values);
			// Ownership of the path passes to DrawElements, which disposes it after fill and
			// outline.
			return graphicsPath;
		}
		/// <summary>
		/// Builds the left eye from 19 points, a start plus six curve groups, from offset
		/// (65.79155, 35).
		/// </summary>
		private GraphicsPath GetLeftEye()
		{
			// A new copy of the start point, as in the other builders.
			PointF location = (PointF)_StartPoint;
			// The left eye's x offset of 65.79155 and the right eye's 123.3086 are about 57.5
			// apart, with the nose's 95.416 between them. The eyes' y offsets of 35 and 37 sit
			// above the nose's 51.
			PointF centralPoint0 = NewPoint(ref location, 65.79155, 35d);
			PointF[] values = new PointF[]
			{
				centralPoint0,
				NewPoint(ref centralPoint0, 6.159477, -0.1869736),
				NewPoint(ref centralPoint0, 7.611015, 8.306286),
				NewPoint(ref centralPoint0, 0.9669189, 4.920723),
				NewPoint(ref centralPoint0, 0.9669037, 4.920708),
				NewPoint(ref centralPoint0, -2.826958, 5.409702),
				NewPoint(ref centralPoint0, -4.292442, 4.06443),
				NewPoint(ref centralPoint0, -4.292473, 4.064407),
				NewPoint(ref centralPoint0, -1.597595, -4.132217),
				NewPoint(ref centralPoint0, -4.98415, 0.7452316),
				NewPoint(ref centralPoint0, -4.984146, 0.7452164),
				NewPoint(ref centralPoint0, -3.028446, -0.4065552),
				NewPoint(ref centralPoint0, -1.716969, -3.048302),
				NewPoint(ref centralPoint0, -1.716969, -3.048313),
				NewPoint(ref centralPoint0, -1.981899, -8.110718),
				NewPoint(ref centralPoint0, 1.266472, -2.558403),
				NewPoint(ref centralPoint0, 1.266479, -2.558407),
				NewPoint(ref centralPoint0, 5.458366, -9.126755),
				NewPoint(ref centralPoint0, 7.726414, -6.103516e-05)
			};
			// Six segments from 19 points. Only Fill is applied to this path in DrawElements.
			GraphicsPath graphicsPath = new GraphicsPath();
			graphicsPath.AddBeziers(values);
			return graphicsPath;
		}
		/// <summary>
		/// Builds the right eye from 25 points, a start plus eight curve groups, beginning at
		/// offset (123.3086, 37).
		/// </summary>
		private GraphicsPath GetRightEye()
		{
			PointF location = (PointF)_StartPoint;
			// The y offset of 37 is two units below the left eye's 35, so the two eyes do not
			// start level.
			PointF centralPoint0 = NewPoint(ref location, 123.3086, 37d);
			// Two zero-offset pairs sit in this table. They still count towards the eight groups,
			// so they cannot be dropped without breaking the 3n+1 length.
			PointF[] values = new PointF[]
			{
				centralPoint0,
				NewPoint(ref centralPoint0, 8.359741, -2.081787),
				NewPoint(ref centralPoint0, 7.38945, 4.917572),
				NewPoint(ref centralPoint0, 0.1057281, 2.403507),
				NewPoint(ref centralPoint0, 0.1058502, 2.403519),
				NewPoint(ref centralPoint0, -0.6670685, 3.153324),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0,  0d,  0d),
				NewPoint(ref centralPoint0, 2.34111, 9.124065),
				NewPoint(ref centralPoint0, -4.1651, 3.894787),
				NewPoint(ref centralPoint0, -4.165192, 3.894798),
				NewPoint(ref centralPoint0, -2.55928, 0.801239),
				NewPoint(ref centralPoint0, -2.255409, 0.3844681),
				NewPoint(ref centralPoint0, -2.255188, 0.3845749),
				NewPoint(ref centralPoint0, -6.696938, 0.9825668),
				NewPoint(ref centralPoint0, -3.114464, -4.542435),
				NewPoint(ref centralPoint0, -3.114365, -4.542469),
				NewPoint(ref centralPoint0, 0.6499023, -2.998844),
				NewPoint(ref centralPoint0, -0.902916, -2.460991),
				NewPoint(ref centralPoint0, -0.9029312, -2.461014),
				NewPoint(ref centralPoint0, -0.234787, -1.509636),
				NewPoint(ref centralPoint0, 0.1555328, -2.062489),
				NewPoint(ref centralPoint0, 0.1555328, -2.062492),
				NewPoint(ref centralPoint0, -0.01525116, -3.811863),
				NewPoint(ref centralPoint0, 11.78604, -3.810402)
			};
			// 25 points give eight Bézier segments, joined end to start.
			GraphicsPath graphicsPath = new GraphicsPath();
			graphicsPath.AddBeziers(values);
			return graphicsPath;
		}
		/// <summary>
		/// Builds the nose from 19 points, six curve groups, starting at offset (95.416, 51), lower
		/// than both eyes.
		/// </summary>
		private GraphicsPath GetNose()
		{
			PointF location = (PointF)_StartPoint;
			// The x offset of 95.416 lies between the eyes' 65.79155 and 123.3086.
			PointF centralPoint0 = NewPoint(ref location, 95.416, 51d);
			// The repeated entry (-1.222427, -0.4884796) appears twice as separate points. Each
			// one occupies its own slot in the control, control, end cycle.
			PointF[] values = new PointF[]
			{
				centralPoint0,
				NewPoint(ref centralPoint0, 1.628761, 0.05007172),
				NewPoint(ref centralPoint0, 2.337036, 5.388214),
				NewPoint(ref centralPoint0, 3.185204, 5.834106),
				NewPoint(ref centralPoint0, 3.185295, 5.834213),
				NewPoint(ref centralPoint0, 1.626205, 6.728058),
				NewPoint(ref centralPoint0, -1.633202, 1.885551),
				NewPoint(ref centralPoint0, -4.858307, 5.608971),
				NewPoint(ref centralPoint0, -3.056725, -5.407173),
				NewPoint(ref centralPoint0, -1.222427, -0.4884796),
				NewPoint(ref centralPoint0, -1.222427, -0.4884796),
				NewPoint(ref centralPoint0, 0.6543121, 4.90239),
				NewPoint(ref centralPoint0, -7.569336, -3.222061),
				NewPoint(ref centralPoint0, -4.775368, -2.032745),
				NewPoint(ref centralPoint0, 4.171524, -11.49564),
				NewPoint(ref centralPoint0, 1.457825, -2.618408),
				NewPoint(ref centralPoint0, 1.457802, -2.618458),
				NewPoint(ref centralPoint0, 3.071144, -7.893524),
				NewPoint(ref centralPoint0, 1.562683, 0.03339005)
			};
			// 19 points become six segments for a filled-only path.
			GraphicsPath graphicsPath = new GraphicsPath();
			graphicsPath.AddBeziers(values);
			// DrawElements disposes the returned path right after filling it.
			return graphicsPath;
		}
	}
}
