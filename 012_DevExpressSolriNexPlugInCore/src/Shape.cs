using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Drawing2D;

namespace DevExpress.SolriNex.PlugInCore
{
	/// <summary>
	/// A filled, outlined polygon given by its corners (x, y pairs); fill and border colours carry
	/// their opacity.
	/// </summary>
	public class Shape : IDisposable
	{
		readonly GraphicsPath _Path = new GraphicsPath();

		public Shape(params float[] coordinates)
		{
			if (coordinates == null || coordinates.Length < 4 || coordinates.Length % 2 != 0)
				throw new ArgumentException("A shape needs at least two x, y pairs.", "coordinates");
			PointF[] points = new PointF[coordinates.Length / 2];
			for (int i = 0; i < points.Length; i++)
				points[i] = new PointF(coordinates[2 * i], coordinates[2 * i + 1]);
			_Path.AddPolygon(points);
		}

		public Color FillColor { get; set; }
		public Color BorderColor { get; set; }
		public GraphicsPath Path { get { return _Path; } }

		public void Transform(Matrix matrix)
		{
			_Path.Transform(matrix);
		}

		public void Draw(Graphics graphics)
		{
			using (Brush brush = new SolidBrush(FillColor))
				graphics.FillPath(brush, _Path);
			using (Pen pen = new Pen(BorderColor))
				graphics.DrawPath(pen, _Path);
		}

		public void Dispose()
		{
			_Path.Dispose();
		}
	}

	/// <summary>
	/// Shapes drawn together, placed by MoveTo: their own origin is put at the point given. Colours
	/// spread over them run from the first shape's to the last one's.
	/// </summary>
	public class ShapeCollection : IDisposable
	{
		readonly List<Shape> _Shapes = new List<Shape>();
		PointF _Location;

		public void Add(Shape shape)
		{
			_Shapes.Add(shape);
		}

		public int Count { get { return _Shapes.Count; } }

		static Color Between(Color first, Color last, int index, int count, int opacity)
		{
			float share = count < 2 ? 0f : (float)index / (count - 1);
			return Color.FromArgb(opacity, (int)Math.Round(first.R + (last.R - first.R) * share), (int)Math.Round(first.G + (last.G - first.G) * share), (int)Math.Round(first.B + (last.B - first.B) * share));
		}

		public void SpreadFillColor(Color first, Color last, int opacity)
		{
			for (int i = 0; i < _Shapes.Count; i++)
				_Shapes[i].FillColor = Between(first, last, i, _Shapes.Count, opacity);
		}

		public void SpreadBorderColor(Color first, Color last, int opacity)
		{
			for (int i = 0; i < _Shapes.Count; i++)
				_Shapes[i].BorderColor = Between(first, last, i, _Shapes.Count, opacity);
		}

		public void Transform(Matrix matrix)
		{
			foreach (Shape shape in _Shapes)
				shape.Transform(matrix);
		}

		public void MoveTo(float x, float y)
		{
			_Location = new PointF(x, y);
		}

		public void Draw(Graphics graphics)
		{
			GraphicsState state = graphics.Save();
			graphics.TranslateTransform(_Location.X, _Location.Y);
			foreach (Shape shape in _Shapes)
				shape.Draw(graphics);
			graphics.Restore(state);
		}

		RectangleF GetOwnBounds()
		{
			RectangleF result = RectangleF.Empty;
			foreach (Shape shape in _Shapes)
				result = result.IsEmpty ? shape.Path.GetBounds() : RectangleF.Union(result, shape.Path.GetBounds());
			return result;
		}

		/// <summary>Where the shapes are drawn, at their location.</summary>
		public RectangleF GetBounds()
		{
			RectangleF bounds = GetOwnBounds();
			bounds.Offset(_Location);
			return bounds;
		}

		public SizeF GetSize()
		{
			return GetOwnBounds().Size;
		}

		public void Dispose()
		{
			foreach (Shape shape in _Shapes)
				shape.Dispose();
			_Shapes.Clear();
		}
	}
}
