/*
 * Keeps the collapsible regions around a moving source point open. Each call to
 * ExpandParentRegions finds every region directive that contains the point, expands newly entered
 * regions that are collapsed, and collapses regions it has left if this object expanded them.
 * _OuterRegions remembers the regions that held the previous point, and _ExpandedRegions holds the
 * ones this object opened, so a region that was already open when entered stays open on exit.
 * Initialize must supply a live TextDocument first; CleanUp forgets the document and both sets.
 */
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;
using System;

namespace DevExpress.SolriNex.Core
{
	public class RegionExpander : DisposableObject
	{
		private TextDocument _TextDocument;
		private RegionDirectiveCollection _OuterRegions;
		private RegionDirectiveCollection _ExpandedRegions;

		public RegionExpander()
			: base()
		{
			_TextDocument = null;
		}

		/// <summary>
		/// Only a disposing call clears the references; a call with disposing false does nothing
		/// here.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				CleanUp();
				base.Dispose();
			}
		}

		/// <summary>
		/// Visits only the region directives in the list, so other nodes and anything nested under
		/// them are skipped.
		/// </summary>
		private void GetHoldingRegions(RegionDirectiveCollection regions, NodeList nodes, SourcePoint point)
		{
			if (regions == null)
				return;
			if (nodes == null)
				return;
			if (point == SourcePoint.Empty)
				return;
			for (int i = 0; i < nodes.Count; i++)
			{
				if (nodes[i] is RegionDirective)
				{
					RegionDirective region = (RegionDirective)nodes[i];
					GetHoldingRegions(regions, region, point);
				}
			}
		}

		/// <summary>
		/// Adds the region when it contains the point, then recurses into its detail nodes and
		/// child nodes even when it doesn't. The result therefore lists each containing region
		/// before the regions nested in it.
		/// </summary>
		private void GetHoldingRegions(RegionDirectiveCollection regions, RegionDirective context, SourcePoint point)
		{
			if (regions == null)
				return;
			if (context == null)
				return;
			if (point == SourcePoint.Empty)
				return;
			if (context.Contains(point))
				regions.Add(context);
			GetHoldingRegions(regions, context.DetailNodes, point);
			GetHoldingRegions(regions, context.Nodes, point);
		}

		/// <summary>
		/// Starts the walk at the source file's region root. A null document, an empty point or a
		/// file node that isn't a SourceFile gives an empty collection.
		/// </summary>
		private RegionDirectiveCollection GetHoldingRegions(TextDocument document, SourcePoint point)
		{
			RegionDirectiveCollection result = new RegionDirectiveCollection();
			if (document == null)
				return result;
			if (point == SourcePoint.Empty)
				return result;
			SourceFile sourceFile = document.FileNode as SourceFile;
			if (sourceFile == null)
				return result;
			RegionDirective rootRegion = sourceFile.RegionRootNode;
			GetHoldingRegions(result, rootRegion, point);
			if (rootRegion == null)
				return result;
			return result;
		}

		private bool ValidateTextDocument()
		{
			return TextDocument != null && !TextDocument.IsDisposing && !TextDocument.IsDisposed;
		}

		private void CollapseExitedRegionIfNeeded(TextDocument document, RegionDirective region)
		{
			if (document == null)
				return;
			if (region == null)
				return;
			CollapsibleRegion collapsibleRegion = document.GetCollapsibleRegion(region);
			if (collapsibleRegion == null)
				return;
			// Collapses only regions this object expanded that are still expanded, and then stops
			// tracking them.
			if (_ExpandedRegions != null &&
				_ExpandedRegions.Contains(region) &&
				collapsibleRegion.Expanded)
			{
				collapsibleRegion.Collapse(false);
				_ExpandedRegions.Remove(region);
			}
		}

		private void CollapseExitedRegionsIfNeeded(TextDocument document, RegionDirectiveCollection regions)
		{
			if (document == null)
				return;
			if (regions == null)
				return;
			for (int i = 0; i < regions.Count; i++)
			{
				RegionDirective region = regions[i];
				CollapseExitedRegionIfNeeded(document, region);
			}
		}

		private void ExpandEnteredRegionIfNeeded(TextDocument document, RegionDirective region)
		{
			if (document == null)
				return;
			if (region == null)
				return;
			CollapsibleRegion collapsibleRegion = document.GetCollapsibleRegion(region);
			if (collapsibleRegion == null)
				return;
			// A region that is already open is neither touched nor recorded, so leaving it later
			// won't collapse it.
			if (collapsibleRegion.Collapsed)
			{
				collapsibleRegion.Expand(false);
				if (_ExpandedRegions == null)
					_ExpandedRegions = new RegionDirectiveCollection();
				_ExpandedRegions.Add(region);
			}
		}

		private void ExpandEnteredRegionsIfNeeded(TextDocument document, RegionDirectiveCollection regions)
		{
			if (document == null)
				return;
			if (regions == null)
				return;
			for (int i = 0; i < regions.Count; i++)
			{
				RegionDirective region = regions[i];
				ExpandEnteredRegionIfNeeded(document, region);
			}
		}

		/// <summary>
		/// Returns the old regions that the new set lacks: old {A, B} and new {A, C} give {B}. When
		/// the new set is empty, the old collection object itself is returned, not a copy.
		/// </summary>
		private RegionDirectiveCollection GetExitedRegions(RegionDirectiveCollection oldRegions, RegionDirectiveCollection newRegions)
		{
			RegionDirectiveCollection result = new RegionDirectiveCollection();
			if (oldRegions == null && newRegions == null)
				return result;
			if (oldRegions == null || oldRegions.Count == 0)
				return result;
			if (newRegions == null || newRegions.Count == 0)
				return oldRegions;
			for (int i = 0; i < oldRegions.Count; i++)
			{
				RegionDirective oldRegion = oldRegions[i];
				if (!newRegions.Contains(oldRegion))
					result.Add(oldRegion);
			}
			return result;
		}

		/// <summary>
		/// Mirrors GetExitedRegions: old {A, B} and new {A, C} give {C}. With no old regions, it
		/// returns the new collection object itself.
		/// </summary>
		private RegionDirectiveCollection GetEnteredRegions(RegionDirectiveCollection oldRegions, RegionDirectiveCollection newRegions)
		{
			RegionDirectiveCollection result = new RegionDirectiveCollection();
			if (oldRegions == null && newRegions == null)
				return result;
			if (newRegions == null || newRegions.Count == 0)
				return result;
			if (oldRegions == null || oldRegions.Count == 0)
				return newRegions;
			for (int i = 0; i < newRegions.Count; i++)
			{
				RegionDirective newRegion = newRegions[i];
				if (!oldRegions.Contains(newRegion))
					result.Add(newRegion);
			}
			return result;
		}

		public void Initialize(TextDocument textDocument)
		{
			_TextDocument = textDocument;
		}

		public void CleanUp()
		{
			_TextDocument = null;
			_OuterRegions = null;
			_ExpandedRegions = null;
		}

		public void ExpandParentRegions(SourcePoint sourcePoint)
		{
			if (sourcePoint == SourcePoint.Empty)
				return;
			if (!ValidateTextDocument())
				return;
			if (_ExpandedRegions == null)
				_ExpandedRegions = new RegionDirectiveCollection();
			RegionDirectiveCollection currentRegions = GetHoldingRegions(TextDocument, sourcePoint);
			// With no previous regions, every region that holds the point counts as entered, and
			// none can be exited.
			if (_OuterRegions == null || _OuterRegions.Count == 0)
			{
				_OuterRegions = currentRegions;
				ExpandEnteredRegionsIfNeeded(TextDocument, currentRegions);
			}
			else
			{
				// Exited regions are collapsed before entered ones are expanded, and the new set
				// is stored last, so the next call compares against this point.
				RegionDirectiveCollection exitedRegions = GetExitedRegions(_OuterRegions, currentRegions);
				CollapseExitedRegionsIfNeeded(TextDocument, exitedRegions);
				RegionDirectiveCollection enteredRegions = GetEnteredRegions(_OuterRegions, currentRegions);
				ExpandEnteredRegionsIfNeeded(TextDocument, enteredRegions);
				_OuterRegions = currentRegions;
			}
		}

		protected RegionDirectiveCollection OuterRegions
		{
			get { return _OuterRegions; }
		}

		protected RegionDirectiveCollection ExpandedRegions
		{
			get { return _ExpandedRegions; }
		}

		public TextDocument TextDocument
		{
			get { return _TextDocument; }
		}

	}
}
