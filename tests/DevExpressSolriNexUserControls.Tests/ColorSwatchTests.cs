/*
 * Drives a ColorSwatch through the ColorGridPicker inside it and checks the swatch's Color,
 * ColorName and ColorChange event. The picker's protected mouse and key handlers are called by
 * reflection. The grid is looked up only after PrepareForPopup, and it sits two control levels
 * below the swatch.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.SolriNex.UserControls;
using Xunit;

public class ColorSwatchTests {
	static ColorGridPicker Grid(ColorSwatch swatch) {
		// Single requires exactly one grid among the swatch's grandchildren.
		return swatch.Controls.Cast<Control>().SelectMany(c => c.Controls.Cast<Control>()).OfType<ColorGridPicker>().Single();
	}

	[Fact]
	public void ClickingACellOfTheGridPicksItsColourAndNamesIt() {
		using (Form form = new Form()) {
			ColorSwatch swatch = new ColorSwatch();
			form.Controls.Add(swatch);
			var names = new List<string>();
			swatch.ColorChange += (s, e) => names.Add(swatch.ColorName);
			swatch.PrepareForPopup(false);
			ColorGridPicker grid = Grid(swatch);
			// The first row: black, maroon, ...; the third starts with red.
			int cellWidth = grid.Width / 8, cellHeight = grid.Height / 5;
			// The grid is taken as 8 columns by 5 rows. The click lands in the middle of column 0,
			// row 2: x is half a cell width and y is 2.5 cell heights, which is where red sits.
			grid.GetType().GetMethod("OnMouseDown", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance)
				.Invoke(grid, new object[] { new MouseEventArgs(MouseButtons.Left, 1, cellWidth / 2, 2 * cellHeight + cellHeight / 2, 0) });
			Assert.Equal(Color.Red, swatch.Color);
			// One pick raises exactly one event, and the name joins the colour's name with its hex
			// RGB.
			Assert.Equal(new[] { "Red (RGB: FF0000)" }, names);
		}
	}

	[Fact]
	public void EscapeInTheGridGivesBackTheColourTheSwatchOpenedWith() {
		using (Form form = new Form()) {
			ColorSwatch swatch = new ColorSwatch();
			form.Controls.Add(swatch);
			swatch.Color = Color.Navy;
			swatch.PrepareForPopup(false);
			ColorGridPicker grid = Grid(swatch);
			var onKeyDown = grid.GetType().GetMethod("OnKeyDown", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance);
			// Right moves one cell, from navy to indigo, and Color changes at once. Escape then
			// restores the colour the swatch held when the popup was prepared.
			onKeyDown.Invoke(grid, new object[] { new KeyEventArgs(Keys.Right) });
			Assert.Equal(Color.Indigo, swatch.Color);
			onKeyDown.Invoke(grid, new object[] { new KeyEventArgs(Keys.Escape) });
			Assert.Equal(Color.Navy, swatch.Color);
		}
	}

	[Fact]
	public void ColourNameIsItsRgbAndOnlyAChangeIsReported() {
		ColorSwatch swatch = new ColorSwatch();
		int changes = 0;
		swatch.ColorChange += (s, e) => changes++;
		// 18, 52 and 86 are 0x12, 0x34 and 0x56, so the name is just the hex triple, with no
		// colour name in front.
		swatch.Color = Color.FromArgb(18, 52, 86);
		Assert.Equal("RGB: 123456", swatch.ColorName);
		// Setting the same colour again raises no second event.
		swatch.Color = Color.FromArgb(18, 52, 86);
		Assert.Equal(1, changes);
	}
}
