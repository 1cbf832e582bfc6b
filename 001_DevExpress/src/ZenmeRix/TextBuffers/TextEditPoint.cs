/*
 * Keeps a position in a TextBuffer as a zero-width Visual Studio line marker, so the position
 * follows edits made to the text. Callers use 1-based lines and offsets, which are converted to
 * and from the marker's 0-based coordinates. The marker's span is re-read lazily, and only after
 * the marker has moved. The point registers with its buffer when created and must be disposed
 * explicitly to unadvise and invalidate the marker and unregister; the finalizer only logs an
 * error. IsPushable switches the marker's behaviour flags.
 */
namespace DevExpress.ZenmeRix.TextBuffers {
	using System;

	using DevExpress.SolriNex.StructuralParser;
	using DevExpress.ZenmeRix.Diagnostics;
	using DevExpress.ZenmeRix.Win32;
	using Microsoft.VisualStudio.TextManager.Interop;

	using SourcePoint = DevExpress.SolriNex.StructuralParser.SourcePoint;

	internal sealed class TextEditPoint : ITextEditPoint, IDisposable, IVsTextMarkerClient {
		#region Private Fields

		private TextBuffer m_TextBuffer;
		private IVsTextLineMarker m_Marker;
		/// <summary>
		/// When true, m_Line and m_Offset are stale and the next read queries the marker.
		/// </summary>
		private bool m_MarkerMoved;
		private int m_Line;
		private int m_Offset;
		private bool m_IsPushable;

		#endregion

		#region Constructors

		/// <summary>
		/// Registers with the buffer, creates the marker, and then applies the non-pushable
		/// behaviour, since m_IsPushable starts false. Setting the flag last forces the first read
		/// to query the marker. If marker creation fails, m_Marker stays null, and later moves and
		/// reads only log warnings.
		/// </summary>
		public TextEditPoint(TextBuffer textBuffer, int line, int offset) {
			if (textBuffer == null) {
				throw new ArgumentNullException("textBuffer");
			}
			m_TextBuffer = textBuffer;
			m_TextBuffer.AddTextEditPoint(this);
			CreateMarker(line, offset);
			UpdateMarkerBehavior();

			m_MarkerMoved = true;
		}

		#endregion

		#region Destructors

		~TextEditPoint() {
			Dispose(false);
		}

		#endregion

		#region Private Methods

		/// <summary>
		/// The finalizer path only logs and returns, leaving the marker and the buffer registration
		/// untouched.
		/// </summary>
		private void Dispose(bool disposing) {
			if (!disposing) {
				TextBuffers.Log.SendErrorWithStackTrace(
					"TextEditPoint.Finalize() method called by garbage collection. This should never happen.");
				return;
			}

			DestroyMarker();
			m_TextBuffer.RemoveTextEditPoint(this);
			m_TextBuffer = null;
		}

		private void CreateMarker(int line, int offset) {
			if (m_Marker != null) {
				TextBuffers.Log.SendWarningWithStackTrace("Attempted to create marker but it already exists.");
				return;
			}

			// Offsets are zero based.
			int iStartLine = line - 1;
			int iStartIndex = offset - 1;

			// Create the marker, client advised
			IVsTextLineMarker[] markerArray = new IVsTextLineMarker[1];
			int hr = m_TextBuffer.VsBuffer.CreateLineMarker(
				0, iStartLine, iStartIndex, iStartLine, iStartIndex, this, markerArray);
			if (HResult.Failed(hr)) {
				TextBuffers.Log.SendErrorWithStackTrace(
					"Attempted to create marker at {0},{1} but IVsTextLines.CreateLineMarker() failed with a bad HRESULT (0x{2:x8}).",
					line, offset, hr
				);
				return;
			}
			m_Marker = markerArray[0];
		}

		/// <summary>
		/// The client is unadvised before the marker is invalidated. Failures are only logged, and
		/// the reference is dropped either way.
		/// </summary>
		private void DestroyMarker() {
			if (m_Marker == null) {
				TextBuffers.Log.SendWarningWithStackTrace("Attempted to destroy marker but it does not exist");
				return;
			}

			// Unadvise
			int hr = m_Marker.UnadviseClient();
			if (HResult.Failed(hr)) {
				TextBuffers.Log.SendWarningWithStackTrace(
					"IVsTextLines.UnadviseClient() failed with bad HRESULT (0x{0:x8}).", hr);
			}

			// Remove marker
			hr = m_Marker.Invalidate();
			if (HResult.Failed(hr)) {
				TextBuffers.Log.SendWarningWithStackTrace(
					"IVsTextLines.Invalidate() failed with bad HRESULT (0x{0:x8}).", hr);
			}

			m_Marker = null;
		}

		#region Marker Coordinate

		private void CalcLineOffset() {
			if (!m_MarkerMoved) {
				return;
			}

			if (m_Marker == null) {
				TextBuffers.Log.SendWarningWithStackTrace(
					"Attempted to get line/offset of marker but it does not exist.");
				return;
			}

			TextSpan[] avbSpanOut = new TextSpan[1];
			int hr = m_Marker.GetCurrentSpan(avbSpanOut);
			if (HResult.Failed(hr)) {
				TextBuffers.Log.SendErrorWithStackTrace(
					"IVsTextLineMarker.GetCurrentSpan() returned a bad HRESULT ({0:x8}).", hr);
				return;
			}

			// Origin zero to origin one
			m_Line = avbSpanOut[0].iStartLine + 1;
			m_Offset = avbSpanOut[0].iStartIndex + 1;

			m_MarkerMoved = false;
		}

		#endregion

		/// <summary>
		/// A non-pushable point uses MB_RIGHTEDGE_RIGHTTRACK, while a pushable point uses no
		/// behaviour flags at all.
		/// </summary>
		private void UpdateMarkerBehavior() {
			if (m_Marker == null) {
				TextBuffers.Log.SendWarningWithStackTrace("Attempted to update marker behavior but it does not exist.");
				return;
			}

			MARKERBEHAVIORFLAGS normalFlags = MARKERBEHAVIORFLAGS.MB_RIGHTEDGE_RIGHTTRACK;
			MARKERBEHAVIORFLAGS pushableFlags = 0;

			MARKERBEHAVIORFLAGS requestedFlags =
				(m_IsPushable ? pushableFlags : normalFlags);

			int hr = m_Marker.SetBehavior((uint)requestedFlags);
			if (HResult.Failed(hr)) {
				TextBuffers.Log.SendError(
					"IVsTextLines.SetBehavior() failed with a bad HRESULT (0x{0:x8}).",
					hr
				);
			}
		}

		#endregion

		#region Public Methods

		/// <summary>
		/// The point is reset to a zero-width span at the converted position. The cache is
		/// invalidated only when ResetSpan succeeds.
		/// </summary>
		public void Move(int line, int offset) {
			if (m_Marker == null) {
				TextBuffers.Log.SendWarningWithStackTrace("Attempted to move marker but it does not exist.");
				return;
			}

			// Offsets are zero based.
			int iStartLine = line - 1;
			int iStartIndex = offset - 1;

			// Move the marker
			int hr = m_Marker.ResetSpan(iStartLine, iStartIndex, iStartLine, iStartIndex);
			if (HResult.Failed(hr)) {
				TextBuffers.Log.SendErrorWithStackTrace(
					"Attempted to move marker to {0},{1} but IVsTextLineMarker.ResetSpan() failed with a bad HRESULT (0x{2:x8}).",
					line, offset, hr
				);
				return;
			}
			m_MarkerMoved = true;
		}

		public void Move(SourcePoint point) {
			Move(point.Line, point.Offset);
		}

		#endregion
			
		#region ITextEditPoint Members

		ITextBuffer ITextEditPoint.TextBuffer {
			get { return m_TextBuffer; }
		}

		public TextBuffer TextBuffer {
			get { return m_TextBuffer; }
		}

		#region Line And Offset

		public int Line {
			get {
				CalcLineOffset();
				return m_Line;
			}
		}

		public int Offset {
			get {
				CalcLineOffset();
				return m_Offset;
			}
		}

		public SourcePoint SourcePoint {
			get {
				CalcLineOffset();
				return new SourcePoint(m_Line, m_Offset);
			}
		}

		#endregion

		public bool IsPushable {
			get { return m_IsPushable; }
			// SetBehavior is called only when the value actually changes.
			set {
				if (value == m_IsPushable) {
					return;
				}
				m_IsPushable = value;
				UpdateMarkerBehavior();
			}
		}

		#endregion

		#region IDisposable Members

		/// <summary>
		/// Suppressing finalization keeps the finalizer's error log from firing after a proper
		/// disposal.
		/// </summary>
		public void Dispose() {
			Dispose(true);
			GC.SuppressFinalize(this);
		}

		#endregion

		#region IVsTextMarkerClient Members

		int IVsTextMarkerClient.GetMarkerCommandInfo(IVsTextMarker pMarker, int iItem, string[] pbstrText, uint[] pcmdf) {
			return HResult.NOTIMPL;
		}

		void IVsTextMarkerClient.MarkerInvalidated() {
			// empty
		}

		void IVsTextMarkerClient.OnAfterSpanReload() {
			// empty
		}

		void IVsTextMarkerClient.OnBufferSave(string pszFileName) {
			// empty
		}

		void IVsTextMarkerClient.OnBeforeBufferClose() {
			// empty
		}

		int IVsTextMarkerClient.ExecMarkerCommand(IVsTextMarker pMarker, int iItem) {
			return HResult.NOTIMPL;
		}

		/// <summary>
		/// This is the only marker notification acted on: it marks the cached line and offset
		/// stale, so the next read re-queries the span.
		/// </summary>
		int IVsTextMarkerClient.OnAfterMarkerChange(IVsTextMarker pMarker) {
			m_MarkerMoved = true;
			return HResult.OK;
		}

		int IVsTextMarkerClient.GetTipText(IVsTextMarker pMarker, string[] pbstrText) {
			return HResult.NOTIMPL;
		}
		#endregion
	}
}
