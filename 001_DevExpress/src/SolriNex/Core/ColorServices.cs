using Microsoft.VisualStudio.Shell;
using Microsoft.VisualStudio.Shell.Interop;
using System;
using System.Drawing;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.Win32;
using DevExpress.ZenmeRix.Interop;

namespace DevExpress.SolriNex.Core
{
	public sealed class ColorServices : Service
	{
		private SyntaxHighlighting _SyntaxHighlighting;

		internal ColorServices() : base()
		{
			_SyntaxHighlighting = new SyntaxHighlighting();
		}

		protected internal override void InitializeService(InitializeCause cause)
		{
			ReloadColors();
		}

		protected internal override void FinalizeService(FinalizeCause cause)
		{
		}

		protected internal override string Name
		{
			get
			{
				return "Color";
			}
		}

		/// <summary>
		/// Adds the offset and clamps the result to one colour channel's 0..255 range. For example,
		/// 200+100 gives 255 and 30-50 gives 0.
		/// </summary>
		private int AdjustValue(int aValue, int aAmount)
		{
			aValue += aAmount;
			if (aValue < 0)
				aValue = 0;
			else if (aValue > 255)
				aValue = 255;
			return aValue;
		}

		/// <summary>
		/// Blends colors in custom amounts.
		/// </summary>
		/// <param name="aColor1">First color value. (blended amount)</param>
		/// <param name="aColor2">Second color value.</param>
		/// <returns>Resulting color value.</returns>
		public static Color BlendColor(Color aColor1, Color aColor2, byte aPercentOfColor1)
		{
			if (aPercentOfColor1 > 100)
				aPercentOfColor1 = 100;
			int leftR = aColor1.R;
			int leftG = aColor1.G;
			int leftB = aColor1.B;
			int rightR = aColor2.R;
			int rightG = aColor2.G;
			int rightB = aColor2.B;
			int percentOfColor2 = 100 - aPercentOfColor1;
			return Color.FromArgb((aPercentOfColor1 * leftR + percentOfColor2 * rightR) / 100, (aPercentOfColor1 * leftG + percentOfColor2 * rightG) / 100, (aPercentOfColor1 * leftB + percentOfColor2 * rightB) / 100);
		}

		/// <summary>
		/// Blends colors in 50% amounts.
		/// </summary>
		/// <param name="aColor1">First color value.</param>
		/// <param name="aColor2">Second color value.</param>
		/// <returns>Resulting color value.</returns>
		public static Color BlendColor(Color aColor1, Color aColor2)
		{
			return BlendColor(aColor1, aColor2, 50);
		}

		/// <summary>
		/// Re-loads syntax highlighting colors.
		/// </summary>
		public void ReloadColors()
		{
			_SyntaxHighlighting.ReloadColors();
		}

		/// <summary>
		/// Generates an inverted color from the given parameter.
		/// </summary>
		/// <param name="aColor">The source color value.</param>
		/// <returns>Inverted color.</returns>
		public Color Invert(Color aColor)
		{
			int r = aColor.R;
			int g = aColor.G;
			int b = aColor.B;
			// Each channel becomes 255 minus itself, so white becomes black. Alpha is reset to
			// opaque.
			return Color.FromArgb(255 - r, 255 - g, 255 - b);
		}

		/// <summary>
		/// Blends colors in custom amounts.
		/// </summary>
		/// <param name="aColor1">First color value. (blended amount)</param>
		/// <param name="aColor2">Second color value.</param>
		/// <returns>Resulting color value</returns>
		public Color Blend(Color aColor1, Color aColor2, byte aPercentOfColor1)
		{
			return BlendColor(aColor1, aColor2, aPercentOfColor1);
		}

		/// <summary>
		/// Blends colors in 50% amounts.
		/// </summary>
		/// <param name="aColor1">First color value.</param>
		/// <param name="aColor2">Second color value.</param>
		/// <returns>Resulting color value.</returns>
		public Color Blend(Color aColor1, Color aColor2)
		{
			return Blend(aColor1, aColor2, 50);
		}

		/// <summary>
		/// Alters color's brightness.
		/// </summary>
		/// <param name="aColor">Source color value.</param>
		/// <param name="aAmount">Amount to adjust each color component's intensity by.</param>
		/// <returns>The color value that is brightness is increased or decreased as requested.</returns>
		public Color AdjustBrightness(Color aColor, int aAmount)
		{
			int r = aColor.R;
			int g = aColor.G;
			int b = aColor.B;
			r = AdjustValue(r, aAmount);
			g = AdjustValue(g, aAmount);
			b = AdjustValue(b, aAmount);
			return Color.FromArgb(r, g, b);
		}

		/// <summary>
		/// Determines if two colors are equal.
		/// </summary>
		/// <param name="aColor1">First color value.</param>
		/// <param name="aColor2">Second color value.</param>
		/// <returns>True if colors are exactly alike, false if not.</returns>
		public bool IsMatch(Color aColor1, Color aColor2)
		{
			// This uses Color equality, which also compares alpha and whether the colour is named,
			// so equal RGB values can still fail to match.
			return aColor1 == aColor2;
		}

		/// <summary>
		/// Determines if two colors are similar within specified tolerance.
		/// </summary>
		/// <param name="aColor1">First color value.</param>
		/// <param name="aColor2">Second color value.</param>
		/// <param name="aTolerance">Maximum difference allowed difference acceptable between the colors.</param>
		/// <returns>True if colors are similar, false if not.</returns>
		public bool IsMatch(Color aColor1, Color aColor2, int aTolerance)
		{
			int r1 = aColor1.R;
			int g1 = aColor1.G;
			int b1 = aColor1.B;
			int r2 = aColor2.R;
			int g2 = aColor2.G;
			int b2 = aColor2.B;
			// Each RGB channel may differ by at most aTolerance; alpha is ignored. For example,
			// (10,10,10) and (13,8,10) match at tolerance 3 but not at 2. A negative tolerance
			// never matches.
			return Math.Abs(r1 - r2) <= aTolerance && Math.Abs(g1 - g2) <= aTolerance && Math.Abs(b1 - b2) <= aTolerance;
		}

		/// <summary>
		/// Gets color that complements VS window background color.
		/// </summary>
		public Color VSLight
		{
			get
			{
				uint rgb;
				// The HRESULT is captured but never checked. If the call fails, rgb is whatever
				// the call left in it. The same applies to the other theme colour getters.
				HRESULT hr = (HRESULT)VisualStudioServices.VsUIShell.GetVSSysColor(VSSYSCOLOR.VSCOLOR_LIGHT, out rgb);
				// COLORREF order is 0x00BBGGRR, which is why the conversion goes through COLORREF
				// rather than Color.FromArgb.
				return new COLORREF(rgb).ToColor();
			}
		}

		/// <summary>
		/// Gets color that complements VS menu background color.
		/// </summary>
		public Color VSMedium
		{
			get
			{
				uint rgb;
				HRESULT hr = (HRESULT)VisualStudioServices.VsUIShell.GetVSSysColor(VSSYSCOLOR.VSCOLOR_MEDIUM, out rgb);
				return new COLORREF(rgb).ToColor();
			}
		}

		/// <summary>
		/// Gets color that complements VS menu divider color.
		/// </summary>
		public Color VSDark
		{
			get
			{
				uint rgb;
				HRESULT hr = (HRESULT)VisualStudioServices.VsUIShell.GetVSSysColor(VSSYSCOLOR.VSCOLOR_DARK, out rgb);
				return new COLORREF(rgb).ToColor();
			}
		}
		/// <summary>
		/// Gets color that complements VS docwindow background color.
		/// </summary>
		public Color VSLightCaption
		{
			get
			{
				uint rgb;
				HRESULT hr = (HRESULT)VisualStudioServices.VsUIShell.GetVSSysColor(VSSYSCOLOR.VSCOLOR_LIGHTCAPTION, out rgb);
				return new COLORREF(rgb).ToColor();
			}
		}

		public SyntaxHighlighting SyntaxHighlighting
		{
			get
			{
				return _SyntaxHighlighting;
			}
		}
	}
}
