/*
 * Draws a progress bar with GDI+: an optional caption line above a bordered rectangle, filled in
 * proportion to Value over MaxValue, with optional centred percent text. The constructor stores
 * the initial size, loads the caption template, then sets colours, font and flags.
 * GetOptimalSize(Graphics) measures the caption to suggest an overall size. Draw lays out the
 * caption and then the bar inside the given rectangle. Value is clamped into 0..MaxValue whenever
 * it changes, so MaxValue must be set first.
 */
using System;
using System.Drawing;
using System.ComponentModel;

using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.PlugInCore {
	public class HintProgressBar 
	{
		#region contants
		private const int	  INT_Border	   = 4;
		private const int	  INT_DefaultWidth = 40;
		private const int	  INT_DefaultHeight = 10;
		#endregion

		#region variables

		private Color	 _FillColor;
		private Color	 _BorderColor;

		private int		 _InitialHeight;
		private int		 _InitialWidth;

		private bool	 _DrawPercents;
		private bool	 _DrawRateCaption;

		private int		 _Value;
		private int		 _MaxValue;

		private StringFormat _Format;
		private Font		 _RateCaptionFont;
		private Color		 _RateCaptionColor;
		/// <summary>
		/// Format template where {0} receives Value and {1} receives MaxValue.
		/// </summary>
		protected string	_RateCaptionTemplate;

		#endregion

		public HintProgressBar(int width, int height)
		{
			_InitialWidth = width;
			_InitialHeight = height;
			
			// This virtual call runs from the base constructor, so an override executes before the
			// derived constructor body has initialised that class's fields.
			LoadUserInterfaceText();

			InitializeVariables();
		}

		protected virtual void LoadUserInterfaceText()
		{
			_RateCaptionTemplate = "Target: {0} of {1}";
		}

		#region private methods

		private void InitializeVariables()
		{
			_DrawRateCaption = true;
			_Value = 0;

			_MaxValue = 0;

			_RateCaptionFont = new Font("Arial", 8);

			_Format = new StringFormat();
			_Format.Alignment = StringAlignment.Center;
			_Format.LineAlignment = StringAlignment.Center;
			_Format.Trimming = StringTrimming.None;
			
			_BorderColor = Color.Blue;
			_FillColor = Color.CornflowerBlue;
			_RateCaptionColor = Color.Black;
		}

		/// <summary>
		/// Clamps into [0, MaxValue]. With MaxValue 10, a Value of 15 becomes 10; with MaxValue 0,
		/// any value becomes 0.
		/// </summary>
		private void CorrectValue()
		{
			if (_Value < 0)
				_Value = 0;
			if (_Value > _MaxValue)
				_Value = _MaxValue;
		}
		#endregion

		/// <summary>
		/// Width is the larger of the initial width and the caption width, padded by two borders
		/// only if the caption widened it: initial 40 and caption 120 give 128. Height always adds
		/// the font's point size plus three borders, even with the caption off, so 10 becomes 10 +
		/// 8 + 12 = 30.
		/// </summary>
		public Size GetOptimalSize(Graphics g)
		{
			int width = _InitialWidth;
			int height = _InitialHeight;

			if (_DrawRateCaption)
			{
				SizeF rateCaptionSize = g.MeasureString(RateCaption, _RateCaptionFont);
					
				width = Math.Max(width, (int)rateCaptionSize.Width);
				if (width != _InitialWidth)
					width += 2 * INT_Border;
			}
			height += (int)_RateCaptionFont.SizeInPoints + 3 * INT_Border;

			return new Size(width, height);
		}
		private void DrawCaption(Graphics gr, ref Point point, out Size captionSize)
		{
			captionSize = Size.Empty;
			// A point at (0,0) also skips the caption. From Draw, that happens only when the
			// rectangle starts at (-4,-4).
			if(!_DrawRateCaption || gr == null || point == Point.Empty) return;
			using (SolidBrush captionBrush = new SolidBrush(_RateCaptionColor))
				gr.DrawString(RateCaption, _RateCaptionFont, captionBrush, point);

			SizeF rateCaptionSize = gr.MeasureString(RateCaption, _RateCaptionFont);
			captionSize = rateCaptionSize.ToSize();
			// Moves the point down by the caption height plus a border, so the bar is laid out
			// below the caption.
			point.Offset(0, (int)rateCaptionSize.Height + INT_Border);
		}
		/// <summary>
		/// Width is the rectangle width minus both side borders, falling back to 40 if not
		/// positive. Height is what remains below the location minus the bottom border, falling
		/// back to 10 only if negative. For rect (0,0,100,50) and location y 21, this gives 92 by
		/// 25.
		/// </summary>
		private void GetOptimalSize(Rectangle rect, Point location,out int width, out int height)
		{
			width = rect.Width - 2 * INT_Border;
			if(width <= 0)
				width = INT_DefaultWidth; 
			height = rect.Height - (location.Y - rect.Y) - INT_Border;
			if(height < 0)
				height = INT_DefaultHeight;
		}

		public void Draw(Graphics gr, Rectangle rect)
		{
			if(gr == null || rect == Rectangle.Empty) return;
			Size innerSize;
			Point location = new Point(rect.X + INT_Border, rect.Y + INT_Border);
			DrawCaption(gr, ref location, out innerSize);
			Pen borderPen = new Pen(_BorderColor);
			
			SolidBrush fillBrush = new SolidBrush(_FillColor);
			SolidBrush backBrush = new SolidBrush(Color.FromArgb(40, _FillColor));

			SolidBrush strBrush = new SolidBrush(_BorderColor);
			
			try
			{
				float koef = 0;
				// Value is clamped, so the fraction stays within 0..1: 3 of 12 gives 0.25, a
				// filled width of 23 on a 92-wide bar.
				if(_MaxValue > 0 && _Value > 0 )
					koef  = (float)_Value / (float)_MaxValue;

				int targetWidth;
				int targetHeight ;
				GetOptimalSize(rect, location, out targetWidth, out targetHeight);

				Rectangle targetRect = new Rectangle(location, new Size(targetWidth, targetHeight));
				Rectangle usedRect = new Rectangle(location, new Size((int)(targetWidth * koef), targetHeight));
				// Font size is the bar height minus 6, kept within 6..9; a height of 25 gives 19,
				// which is capped to 9.
				int fontHeight = targetRect.Height - INT_Border - 2;
				if(fontHeight < 6)
					fontHeight = 6;
				if(fontHeight > 9)
					fontHeight = 9;
				// The translucent background (alpha 40) and its border go down first, then the
				// filled portion and its border are painted over them.
				gr.FillRectangle(backBrush, targetRect);
				gr.DrawRectangle(borderPen, targetRect);

				gr.FillRectangle(fillBrush, usedRect);
				gr.DrawRectangle(borderPen, usedRect);
				if (_DrawPercents)
				{
					// Uses integer division, so 3 of 12 shows 25%, and a MaxValue of 0 shows 100%.
					int percents = _MaxValue > 0 ? (_Value * 100) / _MaxValue : 100;
					using(Font f = new Font("Tahoma", fontHeight, FontStyle.Regular))
						gr.DrawString(percents.ToString() + "%", f, strBrush, targetRect, _Format);
				}
			}
			finally
			{
				// Disposing here releases the GDI objects even if drawing throws.
				borderPen.Dispose();
				fillBrush.Dispose();
				backBrush.Dispose();
			    strBrush.Dispose();
			}
		}
		
		#region public properties

		[EditorBrowsable(EditorBrowsableState.Never)]
		public int InitialWidth
		{
			get
			{
				return _InitialWidth;
			}
			set
			{
				if (_InitialWidth == value)
					return;
				_InitialWidth = value;
			}
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public int InitialHeight
		{
			get
			{
				return _InitialHeight;
			}
			set
			{
				if (_InitialHeight == value)
					return;
				_InitialHeight = value;
			}
		}

		public Color FillColor
		{
			get
			{
				return _FillColor;
			}
			set
			{
				if (_FillColor == value)
					return;
				_FillColor = value;
			}
		}

		public Color BorderColor
		{
			get
			{
				return _BorderColor;
			}
			set
			{
				if (_BorderColor == value)
					return;
				_BorderColor = value;
			}
		}
		public Color RateCaptionColor
		{
			get
			{
				return _RateCaptionColor;
			}
			set
			{
				if (_RateCaptionColor == value)
					return;
				_RateCaptionColor = value;
			}
		}

		public bool DrawPercents
		{
			get
			{
				return _DrawPercents;
			}
			set
			{
				if (_DrawPercents == value)
					return;
				_DrawPercents = value;
			}
		}

		public bool DrawRateCaption
		{
			get
			{
				return _DrawRateCaption;
			}
			set
			{
				if (_DrawRateCaption == value)
					return;
				_DrawRateCaption = value;
			}
		}

		public string RateCaption
		{
			get
			{
				// A fixed-template fallback is prepared, so a template that makes string.Format
				// throw, such as a malformed or null one, still yields a caption.
				string oriResult = string.Format("Target: {0} of {1}", Value, MaxValue);
				try
				{
					return string.Format(_RateCaptionTemplate, Value, MaxValue);
				}
				catch
				{
					return oriResult;
				}
			}
		}
		
		public int Value
		{
			get
			{
				return _Value;
			}
			set
			{
				if (_Value == value)
					return;
				_Value = value;
				CorrectValue();
			}
		}

		/// <summary>
		/// Setting MaxValue does not re-clamp Value. Set MaxValue before Value, because with
		/// MaxValue 0 any Value is clamped to 0.
		/// </summary>
		public int MaxValue
		{
			get
			{
				return _MaxValue;
			}
			set
			{
				if (_MaxValue == value)
					return;
				_MaxValue = value;
			}
		}

		#endregion
	}
}
