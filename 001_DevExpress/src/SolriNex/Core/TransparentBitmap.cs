using System.Drawing;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// A bitmap with the color that stands for its transparent pixels, and the mask that menu and
	/// toolbar faces use.
	/// </summary>
	public class TransparentBitmap
	{
		private Bitmap _Bitmap;
		private Color _TransparentColor = Color.Empty;

		public TransparentBitmap()
		{
		}

		/// <summary>
		/// The bottom-left pixel gives the transparent color, as Bitmap.MakeTransparent takes it.
		/// </summary>
		public TransparentBitmap(Bitmap bitmap)
		{
			_Bitmap = bitmap;
			if (bitmap != null && bitmap.Width > 0 && bitmap.Height > 0)
				_TransparentColor = bitmap.GetPixel(0, bitmap.Height - 1);
		}

		public TransparentBitmap(Bitmap bitmap, Color transparentColor)
		{
			_Bitmap = bitmap;
			_TransparentColor = transparentColor;
		}

		private bool IsTransparent(Color color)
		{
			return color.ToArgb() == _TransparentColor.ToArgb();
		}

		/// <summary>
		/// A copy of the bitmap with every pixel of one color given another.
		/// </summary>
		public Bitmap ReplaceColor(Color oldColor, Color newColor)
		{
			Bitmap result = new Bitmap(_Bitmap);
			for (int y = 0; y < result.Height; y++)
				for (int x = 0; x < result.Width; x++)
					if (result.GetPixel(x, y).ToArgb() == oldColor.ToArgb())
						result.SetPixel(x, y, newColor);
			return result;
		}

		public Bitmap Bitmap
		{
			get { return _Bitmap; }
			set { _Bitmap = value; }
		}

		public Color TransparentColor
		{
			get { return _TransparentColor; }
			set { _TransparentColor = value; }
		}

		/// <summary>
		/// White where the bitmap is transparent, black where it shows; null without a bitmap or a
		/// transparent color.
		/// </summary>
		public Bitmap MaskBitmap
		{
			get
			{
				if (_Bitmap == null || _TransparentColor.IsEmpty)
					return null;
				Bitmap mask = new Bitmap(_Bitmap.Width, _Bitmap.Height);
				for (int y = 0; y < _Bitmap.Height; y++)
					for (int x = 0; x < _Bitmap.Width; x++)
						mask.SetPixel(x, y, IsTransparent(_Bitmap.GetPixel(x, y)) ? Color.White : Color.Black);
				return mask;
			}
		}

		/// <summary>
		/// True without a bitmap, or when every pixel is the transparent color (nothing to show).
		/// </summary>
		public bool IsEmptyBitmap
		{
			get
			{
				if (_Bitmap == null)
					return true;
				for (int y = 0; y < _Bitmap.Height; y++)
					for (int x = 0; x < _Bitmap.Width; x++)
						if (!IsTransparent(_Bitmap.GetPixel(x, y)))
							return false;
				return true;
			}
		}

		public bool IsValidBitmap
		{
			get { return _Bitmap != null && _Bitmap.Width > 0 && _Bitmap.Height > 0; }
		}
	}
}
