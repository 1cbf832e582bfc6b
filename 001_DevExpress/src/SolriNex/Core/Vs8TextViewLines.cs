/*
 * Answers per-line outlining questions for one text view: whether a line starts or ends a region,
 * and whether it lies in a collapsed one. The answers come from a cached LineStateCollection built
 * from the buffer's hidden-region session. The cache is rebuilt lazily whenever _NeedToRefresh is
 * set: at construction, after multi-line edits to this buffer, after a mapping change completes,
 * and when mapping-change events are newly hooked. Mapping-change events from the top text layer
 * are hooked on the first query and counted, so that nested notifications take effect only when
 * the count returns to zero. Toggling word wrap unhooks before the command and hooks again
 * afterwards.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualStudio.OLE.Interop;
using Microsoft.VisualStudio.Shell.Interop;
using Microsoft.VisualStudio.TextManager.Interop;
using DevExpress.ZenmeRix.Interop;
using VisualStudioServices = DevExpress.ZenmeRix.Interop.VisualStudioServices;
using DevExpress.ZenmeRix.Win32;
using Microsoft.VisualStudio;
using DevExpress.ZenmeRix.Base;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	internal sealed class Vs8TextViewLines : TextViewLines
	{
		/// <summary>
		/// Once set to Unsupported, the state is no longer Unhooked, so later hook attempts return
		/// early unless a rehook is pending.
		/// </summary>
		private enum HookState
		{
			Unhooked,
			Hooked,
			Unsupported
		}

		/// <summary>
		/// Advises the layer's connection point on construction, unadvises on dispose, and forwards
		/// both callbacks to its owner.
		/// </summary>
		private class TextLayerEventSink : DisposableObject, IVsTextLayerEvents
		{
			private Vs8TextViewLines _TextViewLines;
			private IComConnectionPoint _EventSink;
			public TextLayerEventSink(Vs8TextViewLines textViewLines, IVsTextLayer layer)
			{
				_TextViewLines = textViewLines;
				_EventSink = ComUtilities.GetConnectionPoint<IVsTextLayerEvents>(layer);
				_EventSink.Advise(this);
			}
			protected override void Dispose(bool disposing)
			{
				if (disposing)
					_EventSink.Unadvise();
			}
			void IVsTextLayerEvents.OnMappingChange()
			{
				_TextViewLines.ehMappingChange();
			}
			void IVsTextLayerEvents.OnMappingChangeComplete()
			{
				_TextViewLines.ehMappingChangeComplete();
			}
		}

		private TextLayerEventSink _MappingChangeEvents;
		private HookState _HookState;
		private bool _Rehook;
		/// <summary>
		/// Counts mapping changes still open; a value above zero is what LineMapChanging reports.
		/// </summary>
		private int _LineMapChangeCount;
		private bool _NeedToRefresh;
		private LineStateCollection _LineStates;


		internal Vs8TextViewLines(TextView view)
			: base(view)
		{
			_NeedToRefresh = true;
			// Assume that state has changed since we last updated it.
			EventNexus.CommandExecuting += new CommandExecutingEventHandler(ehCommandExecuting);
			EventNexus.CommandExecuted += new CommandExecutedEventHandler(ehCommandExecuted);
			EventNexus.PreTextChanged += new TextChangedEventHandler(ehPreTextChanged);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing)
			{
				// Removing through new delegate instances works, because delegates compare equal
				// when their target and method match.
				EventNexus.CommandExecuting -= new CommandExecutingEventHandler(ehCommandExecuting);
				EventNexus.CommandExecuted -= new CommandExecutedEventHandler(ehCommandExecuted);
				EventNexus.PreTextChanged -= new TextChangedEventHandler(ehPreTextChanged);
				UnhookMappingChangeEvents();
			}
			base.Dispose(disposing);
		}

		private void ehCommandExecuting(CommandExecutingEventArgs ea)
		{
			// While a mapping change is open, unhooking is deferred; ehMappingChangeComplete then
			// unhooks and hooks again once the count reaches zero.
			if (CommandIsWordWrap(ea))
			{
				if (LineMapChanging)
				{
					_Rehook = true; // If mapping is changing, reconnect when you are done.
					return;
				}
				UnhookMappingChangeEvents();
			}
		}

		private void ehCommandExecuted(CommandExecutedEventArgs ea)
		{
			if (CommandIsWordWrap(ea))
			{
				// Hooking during an open mapping change is left to the deferred rehook in
				// ehMappingChangeComplete.
				if (LineMapChanging)
					return;
				HookMappingChangeEvents();
			}
		}

		private void ehMappingChange()
		{
			_LineMapChangeCount++;
		}

		private void ehMappingChangeComplete()
		{
			// Only the outermost completion does any work: two changes followed by two completions
			// move the count 1, 2, 1, 0, and only at the final 0 does the view invalidate,
			// refresh, raise the event and rehook.
			_LineMapChangeCount--;
			if (_LineMapChangeCount == 0)
			{
				TextView.InvalidateTopAndBottomLines();
				_NeedToRefresh = true;
				EventNexus.OnEditorMappingChanged(new EditorMappingChangedEventArgs(TextView));
				if (_Rehook)
				{
					UnhookMappingChangeEvents();
					HookMappingChangeEvents();
					_Rehook = false;
				}
			}
		}


		private void ehPreTextChanged(TextChangedEventArgs e)
		{
			if (e.Insertion.Height <= 1 && e.Deletion.Height <= 1)
				return; // If this is only a single line insertion or deletion, no need to refresh.

			// If it's for this buffer, assume we need to refresh.
			if (e.TextDocument.VsTextLines == GetBuffer())
			{
				TextView.InvalidateTopAndBottomLines();
				_NeedToRefresh = true;
			}
		}


		/// <summary>
		/// Returns true on failure and false on success; a null buffer throws.
		/// </summary>
		private bool GetLastLineIndex(IVsTextBuffer buffer, out int lastLine, out int lastIndex)
		{
			if (buffer == null)
				throw new ArgumentNullException("buffer");

			int hr = buffer.GetLastLineIndex(out lastLine, out lastIndex);
			if (HResult.Failed(hr))
				return true;
			return false;
		}

		private bool CommandIsWordWrap(CommandEventArgs ea)
		{
			return (ea.CommandName == "Edit.ToggleWordWrap");
		}

		private bool HookMappingChangeEvents()
		{
			// Proceeds when the state is Unhooked, or when a rehook is pending and no mapping
			// change is open. Returns true only when a new sink was attached.
			if (_HookState != HookState.Unhooked && (!_Rehook || LineMapChanging))
				return false;

			IVsTextLayer layer = GetTopLayer();

			if (!ComUtilities.SupportsConnectionPoint<IVsTextLayerEvents>(layer))
			{
				_HookState = HookState.Unsupported;
				return false;
			}

			_MappingChangeEvents = new TextLayerEventSink(this, layer);
			_HookState = HookState.Hooked;
			return true;
		}

		private void UnhookMappingChangeEvents()
		{
			if (_MappingChangeEvents == null)
				return;
			_MappingChangeEvents.Dispose();
			_MappingChangeEvents = null;
			_HookState = HookState.Unhooked;
		}

		private LineState GetLineState(int lineNumber)
		{
			// A fresh hook forces a refresh, because mapping changes made before hooking went
			// unseen.
			bool hooked = HookMappingChangeEvents();
			if (!_NeedToRefresh)
			{
				if (hooked)
					_NeedToRefresh = true;
			}

			if (_NeedToRefresh)
				RefreshIfNeeded();

			if (_LineStates == null)
				return null;

			if (lineNumber < 1 || lineNumber > _LineStates.Count)
				throw new ArgumentOutOfRangeException("lineNumber", lineNumber, string.Format("line is out of range. Possible ranges are from {0} to {1}.", 1, _LineStates.Count));

			return _LineStates[lineNumber - 1];
		}

		private LineStateFlags GetLineStateFlags(int lineNumber)
		{
			LineState lineState = GetLineState(lineNumber);
			if (lineState == null)
				return LineStateFlags.None;

			return lineState.States;
		}

		[System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
		private void RefreshIfNeeded()
		{
			if (!_NeedToRefresh)
				return;

			LineStateCollection states = _LineStates;
			_LineStates = null;

			IVsTextLines buffer = GetBuffer();
			if (buffer == null)
				return;
			_NeedToRefresh = false;

			IVsHiddenTextSession session;
			int hr = VisualStudioServices.VsHiddenTextManager.GetHiddenTextSession(buffer, out session);
			if (HResult.Failed(hr))
				return;

			int lastLine;
			int lastIndex;
			{
				bool failed = GetLastLineIndex(buffer, out lastLine, out lastIndex);
				if (failed)
					return;
			}

			TextSpan[] spans = new TextSpan[1];
			spans[0].iEndLine = lastLine;
			spans[0].iEndIndex = lastIndex;

			IVsEnumHiddenRegions regionEnum;
			hr = session.EnumHiddenRegions(256u, System.IntPtr.Zero, spans, out regionEnum);
			if (HResult.Failed(hr))
				return;

			uint regionCount;
			hr = regionEnum.GetCount(out regionCount);
			if (HResult.Failed(hr))
				return;

			IVsHiddenRegion[] regions = new IVsHiddenRegion[regionCount];
			uint realRegionCount;
			hr = regionEnum.Next(regionCount, regions, out realRegionCount);
			if (HResult.Failed(hr))
				return;

			int lines;
			hr = buffer.GetLineCount(out lines);
			if (HResult.Failed(hr))
				return;

			_LineStates = states;
			if (_LineStates == null)
				_LineStates = new LineStateCollection();
			// The previous collection object, if any, is reused and sized to the current line
			// count.
			_LineStates.Alloc(lines);

			// Each region assigns, rather than combines, the flags of its lines. Where regions
			// overlap, the region earliest in the enumeration is written last and wins.
			for (int i = regions.Length - 1; i >= 0; --i)
			{
				IVsHiddenRegion region = regions[i];
				spans[0] = new TextSpan();
				hr = region.GetSpan(spans);
				if (HResult.Failed(hr))
					continue;

				uint regionState;
				hr = region.GetState(out regionState);
				if (HResult.Failed(hr))
					continue;

				LineStateFlags flags = LineStateFlags.InRegion;
				if (regionState == (uint)HIDDEN_REGION_STATE.hrsExpanded)
					flags |= LineStateFlags.RegionExpanded;

				int startLine = spans[0].iStartLine;
				int endLine = spans[0].iEndLine;
				int startOffset = spans[0].iStartIndex;
				int endOffset = spans[0].iEndIndex;
				for (int line = startLine; line <= endLine; line++)
				{
					LineState lineState = _LineStates[line];
					if (lineState == null) continue;

					lineState.States = flags;
					if (line == startLine)
					{ // starts region...
						lineState.States |= LineStateFlags.RegionStart;
						lineState.RegionStartOffset = startOffset + 1; // column is zero relative, where the truth is 1...
					}
					if (line == endLine)
					{ // ...ends region
						lineState.States |= LineStateFlags.RegionEnd;
						lineState.RegionEndOffset = endOffset + 1; // column is zero relative, where the truth is 1...
					}
				}
			}
		}

		public override bool EndsRegion(int lineNumber)
		{
			return ((GetLineStateFlags(lineNumber) & LineStateFlags.RegionEnd) == LineStateFlags.RegionEnd);
		}

		public override bool StartsRegion(int lineNumber)
		{
			return ((GetLineStateFlags(lineNumber) & LineStateFlags.RegionStart) == LineStateFlags.RegionStart);
		}

		public override bool InCollapsedRegion(int lineNumber)
		{
			LineState lineState = GetLineState(lineNumber);
			return (lineState != null && lineState.InCollapsedRegion);
		}

		public override bool InCollapsedRegion(SourcePoint pos, bool checkStart, bool checkEnd)
		{
			if (pos.IsEmpty)
				return false;

			LineState lineState = GetLineState(pos.Line);
			if (lineState == null || !lineState.InCollapsedRegion)
				return false;

			// A line strictly inside the region is collapsed at every offset.
			if (!lineState.StartsRegion && !lineState.EndsRegion)
				return true;

			// With a start offset of 11, position offset 12 is inside, and offset 11 is inside
			// only when checkStart is set; end lines work the same way, with offsets below the end
			// offset counting as inside.
			if (lineState.StartsRegion)
				if ((checkStart && pos.Offset == lineState.RegionStartOffset) || pos.Offset > lineState.RegionStartOffset)
					return true;

			if (lineState.EndsRegion)
				if ((checkEnd && pos.Offset == lineState.RegionEndOffset) || pos.Offset < lineState.RegionEndOffset)
					return true;

			return false;
		}

		public override bool LineMapChanging
		{
			get { return _LineMapChangeCount > 0; }
		}
	}
}
