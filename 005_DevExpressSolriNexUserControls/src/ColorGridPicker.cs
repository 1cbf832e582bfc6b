using System;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.SolriNex.UserControls {
	/// <summary>
	/// One colour of a ColorGridPicker and the place it is drawn at.
	/// </summary>
	public class ColorCell {
		public ColorCell(Color color, Rectangle bounds) {
			Color = color;
			Bounds = bounds;
		}

		public Color Color { get; }
		public Rectangle Bounds { get; }

		/// <summary>
		/// The colour with the amount added to each of red, green and blue, kept within 0..255.
		/// </summary>
		public static Color AdjustBrightness(Color color, int amount) {
			return Color.FromArgb(color.A, Clamp(color.R + amount), Clamp(color.G + amount), Clamp(color.B + amount));
		}

		static int Clamp(int value) {
			return Math.Max(0, Math.Min(255, value));
		}
	}

	/// <summary>
	/// A grid of eight columns of colours. A click or the arrow keys select a cell and raise
	/// ColorChange; Enter and Escape are handed on as EnterPressed and EscapePressed.
	/// </summary>
	public class ColorGridPicker : Control {
		const int Columns = 8;
		static readonly Color[] Palette = {
			Color.Black, Color.Maroon, Color.Olive, Color.DarkGreen, Color.Teal, Color.Navy, Color.Indigo, Color.DimGray,
			Color.DarkRed, Color.DarkOrange, Color.OliveDrab, Color.Green, Color.DarkCyan, Color.Blue, Color.SlateBlue, Color.Gray,
			Color.Red, Color.Orange, Color.YellowGreen, Color.SeaGreen, Color.Turquoise, Color.RoyalBlue, Color.Purple, Color.DarkGray,
			Color.Magenta, Color.Gold, Color.Yellow, Color.Lime, Color.Cyan, Color.DeepSkyBlue, Color.Plum, Color.Silver,
			Color.Pink, Color.Tan, Color.LightYellow, Color.LightGreen, Color.LightCyan, Color.LightSkyBlue, Color.Lavender, Color.White };
		Color _SelectedColor = Color.Empty;

		public ColorGridPicker() {
			SetStyle(ControlStyles.Selectable | ControlStyles.StandardDoubleClick | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint, true);
		}

		public event ColorEventHandler ColorChange;
		public event EventHandler EnterPressed;
		public event EventHandler EscapePressed;

		public Color SelectedColor {
			get { return _SelectedColor; }
			set {
				if (_SelectedColor == value) return;
				_SelectedColor = value;
				Invalidate();
			}
		}

		ColorCell GetCell(int index) {
			int rows = (Palette.Length + Columns - 1) / Columns;
			int width = ClientSize.Width / Columns, height = ClientSize.Height / rows;
			return new ColorCell(Palette[index], new Rectangle(index % Columns * width, index / Columns * height, width, height));
		}

		int SelectedIndex {
			get { return Array.FindIndex(Palette, c => c.ToArgb() == _SelectedColor.ToArgb() && !_SelectedColor.IsEmpty); }
		}

		void Select(int index) {
			SelectedColor = Palette[index];
			if (ColorChange != null) ColorChange(this, _SelectedColor);
		}

		protected override void OnPaint(PaintEventArgs e) {
			base.OnPaint(e);
			int selected = SelectedIndex;
			for (int i = 0; i < Palette.Length; i++) {
				Rectangle r = GetCell(i).Bounds;
				r.Inflate(-2, -2);
				using (Brush brush = new SolidBrush(Palette[i])) e.Graphics.FillRectangle(brush, r);
				e.Graphics.DrawRectangle(i == selected ? Pens.Black : SystemPens.ControlDark, r);
			}
		}

		protected override void OnMouseDown(MouseEventArgs e) {
			base.OnMouseDown(e);
			Focus();
			for (int i = 0; i < Palette.Length; i++)
				if (GetCell(i).Bounds.Contains(e.Location)) Select(i);
		}

		protected override bool IsInputKey(Keys keyData) {
			switch (keyData) {
				case Keys.Left: case Keys.Right: case Keys.Up: case Keys.Down: case Keys.Return: case Keys.Escape:
					return true;
			}
			return base.IsInputKey(keyData);
		}

		protected override void OnKeyDown(KeyEventArgs e) {
			base.OnKeyDown(e);
			int index = Math.Max(SelectedIndex, 0);
			switch (e.KeyCode) {
				case Keys.Left: Select(Math.Max(index - 1, 0)); break;
				case Keys.Right: Select(Math.Min(index + 1, Palette.Length - 1)); break;
				case Keys.Up: Select(index >= Columns ? index - Columns : index); break;
				case Keys.Down: Select(index + Columns < Palette.Length ? index + Columns : index); break;
				case Keys.Return: if (EnterPressed != null) EnterPressed(this, EventArgs.Empty); break;
				case Keys.Escape: if (EscapePressed != null) EscapePressed(this, EventArgs.Empty); break;
			}
		}
	}
}
