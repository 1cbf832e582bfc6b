/*
 * Checks rich-text model pieces one by one: the underline repository, the width-unit cache, table
 * cell margins, floating table positions and table grid compression.
 */
using System;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables.Native;
using Xunit;

public class ModelTests {
	[Fact]
	public void UnderlineRepositoryKeepsOneStylePerIdAndRefusesRepeats() {
		UnderlineRepository repository = new UnderlineRepository();
		// A new repository starts with 16 default underlines.
		Assert.Equal(16, repository.Items.Count);
		// Wave's id is already registered, so a second registration is refused.
		Assert.False(repository.RegisterUnderline(new UnderlineWave()));
		// Unregistering an id with no entry returns false.
		Assert.False(repository.UnregisterUnderline(0));
		Assert.True(repository.UnregisterUnderline(DefaultUnderlineId.Wave));
		Assert.Null(repository.GetUnderlineById(DefaultUnderlineId.Wave));
		// Null is rejected with an exception, not a false return.
		Assert.Throws<ArgumentException>(() => repository.RegisterUnderline(null));
	}

	[Fact]
	public void WidthUnitCacheHandsOutOneIndexPerDistinctValue() {
		WidthUnitInfoCache cache = new WidthUnitInfoCache();
		// Indexes 0 and 1 hold the default Auto and Nil values.
		Assert.Equal(WidthUnitTypes.Auto, cache[WidthUnitInfoCache.FirstDefaultItemIndex].Type);
		Assert.Equal(WidthUnitTypes.Nil, cache[WidthUnitInfoCache.SecondDefaultItemIndex].Type);
		// An equal Nil value is found at index 1 instead of being added again.
		Assert.Equal(1, cache.GetItemIndex(new WidthUnitInfo { Type = WidthUnitTypes.Nil }));
		int index = cache.GetItemIndex(new WidthUnitInfo { Type = WidthUnitTypes.ModelUnits, Value = 5 });
		// A new distinct value takes the next free index, 2, and an equal value later gets the
		// same index.
		Assert.Equal(2, index);
		Assert.Equal(index, cache.GetItemIndex(new WidthUnitInfo { Type = WidthUnitTypes.ModelUnits, Value = 5 }));
	}

	[Fact]
	public void CellMarginsCompareSideBySideAndRejectNegativeSides() {
		TableWidthUnit five = new TableWidthUnit { Value = 5 };
		TableCellMargins margins = new TableCellMargins { Top = five };
		// == compares the margins side by side, so a clone equals the original.
		Assert.True(margins == margins.Clone());
		Assert.False(margins == new TableCellMargins());
		Assert.True(new TableCellMargins() == new TableCellMargins());
		// A negative side is refused, and the message names the side.
		ArgumentException e = Assert.Throws<ArgumentException>(() => margins.Left = new TableWidthUnit { Value = -1 });
		Assert.Contains("left", e.Message);
	}

	[Fact]
	public void AFloatingTableMayStandLeftOfOrAboveItsAnchor() {
		TableFloatingPosition position = new TableFloatingPosition(new DocumentModel(), null);
		// Negative offsets are kept as given, placing the table left of or above its anchor.
		position.TableHorizontalPosition = -720;
		position.TableVerticalPosition = -360;
		Assert.Equal(-720, position.TableHorizontalPosition);
		Assert.Equal(-360, position.TableVerticalPosition);
	}

	[Fact]
	public void CompressTableGridShrinksOnlyTheColumnsOfItsRange() {
		TableGrid grid = new TableGrid();
		foreach (int width in new[] { 100, 100, 300 })
			grid.Columns.Add(new TableGridColumn(width));
		// Columns 1 to 2 sum 400 and are scaled to 300: 100 becomes 75 and 300 becomes 225; column
		// 0 keeps 100.
		new AutofitTableLayoutCalculator().CompressTableGrid(grid, 1, 2, 300);
		Assert.Equal(new[] { 100, 75, 225 }, grid.Columns.ConvertAll(c => c.Width));
	}
}
