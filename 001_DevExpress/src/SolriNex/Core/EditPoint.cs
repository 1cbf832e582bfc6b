/*
 * Tracks one location in a Visual Studio text buffer by owning an IVsTextLineMarker whose start
 * edge is the point, so the location follows edits made through any route. A nested marker client
 * re-reads the marker's start into zero-based cached line/offset fields whenever the buffer
 * reports a marker change, and keeps the previous pair as the "recent" location. OnAllocate
 * receives an args array tagged with a CreateType, builds the marker and registers the point with
 * its TextDocument under a cookie, while OnRelease invalidates the marker and unregisters that
 * cookie. The public members expose one-based coordinates and read, delete or insert text around
 * the point through the buffer's stream interfaces. Store/Restore snapshot the location and later
 * rebuild the marker from it, and AnchorPosition/RemoveAnchor add and remove placeholder comment
 * text so a point on a blank line has text to hold on to.
 */
using System;
using DevExpress.SolriNex.Diagnostics.Core;
using Microsoft.VisualStudio.TextManager.Interop;
using DevExpress.ZenmeRix.Interop;
using DevExpress.ZenmeRix.Common;
using DevExpress.SolriNex.Diagnostics;
using System.ComponentModel;
using System.IO;
using DevExpress.SolriNex.Patterns;
using DevExpress.ZenmeRix.Win32;
using DevExpress.SolriNex.StructuralParser;
using System.Runtime.InteropServices;

namespace DevExpress.SolriNex.Core {
	// Represents a location (point) in the current text document
	// This class acts similarly to VS's EditPoint2 object,
	// but the locations stay in sync with the text even when
	// the Document object is not available (i.e. while processing events).
	//

	public class EditPoint : SharedObject, IComparable, IDisposableEditPoint, ICloneable {
		/// <summary>
		/// Receives the marker's callbacks; only OnAfterMarkerChange does any work, and the command
		/// and tip queries report not-implemented.
		/// </summary>
		private class EditPointClient : IVsTextMarkerClient {
			/// <summary>
			/// Standard COM E_NOTIMPL HRESULT.
			/// </summary>
			const int E_NOTIMPL = unchecked((int)0x80004001);
			private EditPoint _EditPoint;
			public EditPointClient(EditPoint editPoint) {
				_EditPoint = editPoint;
			}

			public int GetMarkerCommandInfo(IVsTextMarker pMarker, int iItem, string[] pbstrText, uint[] pcmdf) {
				return E_NOTIMPL;
			}

			public void MarkerInvalidated() {
			}

			public void OnAfterSpanReload() {
			}

			public void OnBufferSave(string pszFileName) {
			}

			public void OnBeforeBufferClose() {

			}

			public int ExecMarkerCommand(IVsTextMarker pMarker, int iItem) {
				return E_NOTIMPL;
			}

			/// <summary>
			/// Called after the buffer moves or edits the marker; re-reading here is what keeps the
			/// cached coordinates in step with the text without a Document object.
			/// </summary>
			public int OnAfterMarkerChange(IVsTextMarker pMarker) {
				_EditPoint.UpdateCoordinates();
				return HResult.S_OK;
			}

			public int GetTipText(IVsTextMarker pMarker, string[] pbstrText) {
				return E_NOTIMPL;
			}
		}

		/// <summary>
		/// Value stored in args[0] of OnAllocate; it selects which argument layout follows.
		/// </summary>
		internal enum CreateType { ByLineOffset, BySourcePoint, ByPosition };
		/// <summary>
		/// AnchorPosition inserts a prefix and this filler, and RemoveAnchor deletes exactly their
		/// lengths, so the two sides must agree.
		/// </summary>
		const string STR_DefaultSingleLineCommentBegin = "--";
		const string STR_DefaultCommentText = "--";
		IVsTextLines _Buffer;
		IVsTextLineMarker _LineMarker;
		IVsTextMarkerClient _Client;
		/// <summary>
		/// Zero-based location before the most recent UpdateCoordinates; RecentLine/RecentOffset
		/// add one.
		/// </summary>
		int _RecentLine;
		int _RecentOffset;
		TextDocument _TextDocument;
		/// <summary>
		/// Zero-based cached location read from the marker; the Line and Offset properties add one.
		/// </summary>
		int _Line;
		int _Offset;
		EditPointOptions _Options;
		/// <summary>
		/// Registration key from TextDocument.AddEditPoint, handed back to RemoveEditPoint in
		/// CleanUp.
		/// </summary>
		int _Cookie;
		string _Name;
		/// <summary>
		/// True while AnchorPosition's inserted text is in the buffer, so anchoring is not repeated
		/// and RemoveAnchor knows there is text to delete.
		/// </summary>
		bool _Anchored;
		bool _IsRestored;
		bool _UseStoring;
		/// <summary>
		/// Snapshot taken by Store and consumed by Restore; WasStored reports whether one is
		/// pending.
		/// </summary>
		EditPointLocation _Location;

		/// <summary>
		/// Uses the active language's comment prefix, falling back to "--" when there is no active
		/// extension or it supplies a null or empty prefix.
		/// </summary>
		private string SingleLineCommentBegin {
			get {
				string result;
				if (SolriNex.Language.ActiveExtension != null) {
					result = SolriNex.Language.ActiveExtension.SingleLineCommentBegin;
					if (SolriNex.StrUtil.IsNullOrEmpty(result))
						result = STR_DefaultSingleLineCommentBegin;
				} else
					result = STR_DefaultSingleLineCommentBegin;
				return result;
			}
		}

		internal EditPoint() {
			_Name = String.Empty;
		}

		/// <summary>
		/// Takes one-based line and offset. If the marker cannot be built, the point disposes
		/// itself before AddEditPoint runs, so it is never registered.
		/// </summary>
		void AllocateByLineOffset(TextDocument textDoc, int line, int offset, string name) {
			if (textDoc == null)
				throw new ArgumentNullException("textDoc");

			_Name = name;
			_TextDocument = textDoc;
			_Buffer = textDoc.VsTextLines;

			if (!CreateMarker(line, offset)) {
				Dispose();
				return;
			}

			_Cookie = _TextDocument.AddEditPoint(this);
		}

		void AllocateByPosition(TextDocument textDoc, int position, string name) {
			_Name = name;
			_TextDocument = textDoc;
			_Buffer = textDoc.VsTextLines;
			Option<DevExpress.ZenmeRix.Common.Tuple<int, int>> lineIndex = TextBufferUtils.GetLineIndexOfPosition(_Buffer, position - 1);
			if (lineIndex.IsNone) {
				Dispose();
				return;
			}
			int line;
			int offset;
			lineIndex.Value.GetValues(out line, out offset);
			if (!CreateMarker(line + 1, offset + 1)) {
				Dispose();
				return;
			}

			_Cookie = _TextDocument.AddEditPoint(this);
		}

		/// <summary>
		/// Swaps in a new marker without touching the registration cookie. The CreateMarker result
		/// is ignored, so on failure the point is left Invalid.
		/// </summary>
		void ReallocateBySourcePoint(SourcePoint point) {
			InvalidateMarker();
			CreateMarker(point.Line, point.Offset);
		}

		void AllocateBySourcePoint(TextDocument textDoc, SourcePoint point, string name) {
			AllocateByLineOffset(textDoc, point.Line, point.Offset, name);
		}

		/// <summary>
		/// Rejects zero or negative one-based input, then works zero-based. A fresh client bound to
		/// this point is created for each marker. The left-edge/left-track flag makes the start
		/// edge track left when text is inserted exactly at it, which is why AnchorPosition moves
		/// affected points itself. The recent and current coordinates start out equal.
		/// </summary>
		bool CreateMarker(int line, int offset) {
			if (line < 1 || offset < 1) {
				Log.SendStackTrace(ImageType.Error, "Cannot create EditPoint. Line/offset are out of range, {0}:{1}", line,  offset);
				return false;
			}
			line--;
			offset--;
			_Client = new EditPointClient(this);
			Option<IVsTextLineMarker> result = TextBufferUtils.CreateLineMarker(_Buffer, 0, line, offset, _Client);
			if (result.IsNone)
				return false;

			_LineMarker = result.Value;

			int res = _LineMarker.SetBehavior((uint)MARKERBEHAVIORFLAGS.MB_LEFTEDGE_LEFTTRACK);
			if (HResult.Failed(res)) {
				Log.SendErrorWithStackTrace("Error (0x{0:x8}) returned from IVsTextLineMarker.SetBehavior().", res);
				return false;
			}
			_Line = line;
			_Offset = offset;
			_RecentLine = _Line;
			_RecentOffset = _Offset;

			return true;
		}
		/// <summary>
		/// Unadvises the client before invalidating so no further change callbacks reach this
		/// point; afterwards Invalid is true, but the cached coordinates keep their last values.
		/// </summary>
		void InvalidateMarker() {
			if (_LineMarker != null) {
				_LineMarker.UnadviseClient();
				_LineMarker.Invalidate();
			}
			_LineMarker = null;
			_Client = null;
		}

		/// <summary>
		/// Fields are reset before building. The args layout is [type, document, line, offset,
		/// name] for ByLineOffset, and [type, document, point or position, name] for the other two.
		/// An unlisted type allocates nothing and leaves the marker null.
		/// </summary>
		protected internal override void OnAllocate(object[] args) {
			_RecentLine = 0;
			_RecentOffset = 0;
			_Name = String.Empty;
			_Options = EditPointOptions.Default;
			_Anchored = false;

			CreateType type = (CreateType)args[0];
			switch (type) {
				case CreateType.ByLineOffset:
					AllocateByLineOffset((TextDocument)args[1], (int)args[2], (int)args[3], (string)args[4]);
					break;
				case CreateType.BySourcePoint:
					AllocateBySourcePoint((TextDocument)args[1], (SourcePoint)args[2], (string)args[3]);
					break;
				case CreateType.ByPosition:
					AllocateByPosition((TextDocument)args[1], (int)args[2], (string)args[3]);
					break;
			}
		}

		protected internal override void OnRelease() {
			CleanUp();
		}

		/// <summary>
		/// Setting _TextDocument to null makes a second call skip RemoveEditPoint, so the cookie is
		/// removed at most once.
		/// </summary>
		protected internal void CleanUp() {
			InvalidateMarker();
			if (_TextDocument != null) {
				_TextDocument.RemoveEditPoint(_Cookie);
				_TextDocument = null;
			}
			_Buffer = null;
		}
		/// <summary>
		/// Writes the cached coordinates directly from one-based input, then moves the marker
		/// there. The recent coordinates are left unchanged.
		/// </summary>
		internal void ResetCoordinates(int line, int offset) {
			_Line = line - 1;
			_Offset = offset - 1;

			int result = _LineMarker.ResetSpan(_Line, _Offset, _Line, _Offset);
			if (HResult.Failed(result))
				Log.SendStackTrace(ImageType.Error, "There was a problem resetting the coordinates of an EditPoint.");
		}

		internal void ResetCoordinates(SourcePoint point) {
			ResetCoordinates(point.Line, point.Offset);
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public void UpdateCoordinates() {
			_RecentLine = _Line;
			_RecentOffset = _Offset;

			TextSpan[] textSpan = new TextSpan[1];
			if (HResult.Failed(_LineMarker.GetCurrentSpan(textSpan))) {
				Log.SendStackTrace(ImageType.Error, "There was a problem getting the current coordinates of an EditPoint.");
			}
			_Line = textSpan[0].iStartLine;
			_Offset = textSpan[0].iStartIndex;
		}

		/// <summary>
		/// Any earlier snapshot is discarded first, so a Store call that declines to snapshot also
		/// cancels a pending Restore.
		/// </summary>
		internal void Store() {
			_IsRestored = false;
			_Location = null;
			if (!_UseStoring)
				return;
			if (_TextDocument == null || !_TextDocument.CanRestoreEditPoints)
				return;
			_Location = EditPointLocation.CreateInstance(this);
		}

		/// <summary>
		/// One-shot: the snapshot is cleared once read, so a second call returns false until Store
		/// runs again. An empty resolved point leaves the marker untouched; on success the marker
		/// is rebuilt there and IsRestored is set.
		/// </summary>
		internal bool Restore() {
			_IsRestored = false;
			if (_TextDocument == null || !_TextDocument.CanRestoreEditPoints)
				return false;
			if (!_UseStoring || _Location == null)
				return false;
			SourcePoint sourcePoint = _Location.GetSourcePoint(this.TextDocument);
			_Location = null;
			if(sourcePoint.IsEmpty)
				return false;
			_IsRestored = true;
			ReallocateBySourcePoint(sourcePoint);
			return true;
		}

		/// <summary>
		/// One-based form of the location held before the last marker change.
		/// </summary>
		internal SourcePoint ToRecentSourcePoint() {
			return new SourcePoint(RecentLine, RecentOffset);
		}

		/// <summary>
		/// Acts only on an in-use, anchorable, not-yet-anchored point whose line is blank or
		/// whitespace only. Points sitting here are collected before the edit, then moved to the
		/// end of the inserted prefix, between it and the filler; with the default "--" prefix at
		/// offset 1, the line becomes "----" and the points sit at offset 3.
		/// </summary>
		internal void AnchorPosition() {
			if (!InUse)
				return;
			if (!IsAnchorable)
				return;
			if (_Anchored)
				return;
			if (!OnEmptyLine)
				return;
			EditPoint[] editPointsMoving = TextDocument.GetCurrentEditPoints(ToSourcePoint());
			SourceRange result = _TextDocument.InsertText(Line, Offset, SingleLineCommentBegin);
			_TextDocument.InsertText(result.End, STR_DefaultCommentText);
			SolriNex.EditPoints.MoveEditPoints(editPointsMoving, result.End);
			_Anchored = true;
		}

		/// <summary>
		/// Deletes the filler on the right and the prefix on the left, which works only while the
		/// point still sits between the two pieces of text AnchorPosition inserted.
		/// </summary>
		internal void RemoveAnchor() {
			if (!_Anchored)
				return;
			DeleteRight(STR_DefaultCommentText.Length);
			DeleteLeft(SingleLineCommentBegin.Length);
			_Anchored = false;
		}

		/// <summary>
		/// One-based input, collapsed into an empty span at the target. If updateCoordinates is
		/// false, the cached coordinates stay stale until the next marker-change callback or
		/// UpdateCoordinates call.
		/// </summary>
		internal void Move(int line, int offset, bool updateCoordinates) {
			if (_LineMarker == null) {
				Log.SendWarningWithStackTrace("Attempted to move EditPoint with null marker.");
				return;
			}
			int zeroBasedLine = line - 1;
			int zeroBasedOffset = offset - 1;
			int result = _LineMarker.ResetSpan(zeroBasedLine, zeroBasedOffset, zeroBasedLine, zeroBasedOffset);
			if (HResult.Failed(result)) {
				Log.SendStackTrace(ImageType.Error, "Could not reset marker span to {0}:{1}.", line, offset);
				return;
			}
			if (updateCoordinates)
				UpdateCoordinates();
		}

		/// <summary>
		/// Resets the span through the stream-marker interface, by character index with zero
		/// length; position 1 maps to index 0.
		/// </summary>
		internal void Move(int position, bool updateCoordinates) {
			if (_LineMarker == null) {
				Log.SendWarningWithStackTrace("Attempted to move EditPoint with null marker.");
				return;
			}
			// position is 1-based
			// length is 0-based
			int pos = position - 1;
			int result = ((IVsTextStreamMarker)_LineMarker).ResetSpan(pos, 0);
			if (HResult.Failed(result)) {
				Log.SendStackTrace(ImageType.Error, "Could not reset marker span to position {0}.", position);
				return;
			}
			if (updateCoordinates)
				UpdateCoordinates();
		}
		#region Object members
		/// <summary>
		/// Exact type checks, so instances of derived types never compare equal here.
		/// </summary>
		public override bool Equals(object obj) {
			if (obj == null)
				return false;

			if (obj.GetType() == typeof(EditPoint))
				return Equals((EditPoint)obj);

			if (obj.GetType() == typeof(SourcePoint))
				return Equals((SourcePoint)obj);

			return false;
		}
		/// <summary>
		/// Compares the owning buffer plus the zero-based coordinates.
		/// </summary>
		public bool Equals(EditPoint value) {
			if ((object)value == null)
				return false;

			if (!_Buffer.Equals(value._Buffer))
				return false;

			if (!_Line.Equals(value._Line))
				return false;

			if (!_Offset.Equals(value._Offset))
				return false;

			return true;
		}
		/// <summary>
		/// Compares one-based coordinates only; the buffer plays no part.
		/// </summary>
		public bool Equals(SourcePoint value) {
			int _Line = this.Line;
			if (!_Line.Equals(value.Line))
				return false;

			if (!Offset.Equals(value.Offset))
				return false;

			return true;
		}
		public override int GetHashCode() {
			return base.GetHashCode();
		}
		/// <summary>
		/// The name is quoted only when it is non-empty, giving output such as "{'x'
		/// TextDocument=a.cs, Line=3, Offset=5, Position=40}".
		/// </summary>
		public override string ToString() {
			return "{" + String.Format("{0}TextDocument={1}, Line={2}, Offset={3}, Position={4}",
				(_Name != null && _Name.Length > 0) ? "'" + _Name + "' " : String.Empty,
				Path.GetFileName(_TextDocument.FullName), Line, Offset, Position) + "}";
		}
		#endregion

		#region Public interface
		/// <summary>
		/// True only when every bit of option is set.
		/// </summary>
		public bool GetOption(EditPointOptions option) {
			return (_Options & option) == option;
		}
		/// <summary>
		/// Sets or clears only the bits in option and leaves the other bits unchanged.
		/// </summary>
		public void SetOption(EditPointOptions option, bool value) {
			_Options = (EditPointOptions)(value ? (int)_Options | (int)option : (int)_Options & ~(int)option);
		}
		/// <summary>
		/// The length is clamped so deletion stops at the first character; for example, Position 3
		/// (index 2) with length 5 becomes length 2, removing indices 0 and 1. The empty
		/// replacement must be unmanaged memory because ReplaceStream takes a pointer, and it is
		/// freed in finally.
		/// </summary>
		public void DeleteLeft(int length) {
			int position = this.Position - 1;
			if (position - length < 0) // We can't go beyond the first char
				length = position;

			IntPtr replacement = Marshal.StringToCoTaskMemUni(String.Empty);
			try {
				int res = ((IVsTextStream)_Buffer).ReplaceStream(position - (int)length, (int)length, replacement, 0);
				if (HResult.Failed(res))
					Log.SendStackTrace(ImageType.Error, "Could not delete text.");
			} finally {
				Marshal.FreeCoTaskMem(replacement);
			}
		}
		/// <summary>
		/// The length is clamped to the buffer size when the size is known; for example, size 10,
		/// index 8 and length 5 become length 2.
		/// </summary>
		public void DeleteRight(int length) {
			int position = this.Position - 1;
			Option<int> size = TextBufferUtils.GetSize(_Buffer);
			if (size.IsSome && position + length > size.Value) // Did the replacement extend past the end of the document?
				length = size.Value - position;

			IntPtr replacement = Marshal.StringToCoTaskMemUni(String.Empty);
			try {
				int res = ((IVsTextStream)_Buffer).ReplaceStream(position, length, replacement, 0);
				if (HResult.Failed(res))
					Log.SendErrorWithStackTrace("Error (0x{0:x8}) returned from IVsTextStream.ReplaceStream(iPos = {1}, iOldLen = {2}).", res, position, length);
			} finally {
				Marshal.FreeCoTaskMem(replacement);
			}
		}
		/// <summary>
		/// Position is -1 when the lookup fails, so null is returned. The buffer holds length + 1
		/// UTF-16 characters, the extra slot allowing for a terminator.
		/// </summary>
		public string GetTextLeft(int length) {
			int position = Position;
			if (position < 1) // Protect against positions past end of document
				return null;
			position = position - 1;
			if (position - length < 0) // We can't go beyond the first char
				length = position;

			IntPtr buffer = Marshal.AllocCoTaskMem((length + 1) * 2);
			try {
				int res = ((IVsTextStream)_Buffer).GetStream(position - (int)length, (int)length, buffer);
				if (HResult.Failed(res))
					Log.SendStackTrace(ImageType.Error, "Could not get stream text.");
				return Marshal.PtrToStringUni(buffer);
			} finally {
				Marshal.FreeCoTaskMem(buffer);
			}
		}
		/// <summary>
		/// Unlike GetTextLeft, a failed read returns an empty string rather than the buffer
		/// contents.
		/// </summary>
		public string GetTextRight(int length) {
			int position = this.Position - 1;
			Option<int> size = TextBufferUtils.GetSize(_Buffer);
			if (size.IsSome && position + length > size.Value) // Can we read past the end?
				length = size.Value - position; // we already decremented pos to be zero-based


			IntPtr buffer = Marshal.AllocCoTaskMem((length + 1) * 2);
			try {
				int res = ((IVsTextStream)_Buffer).GetStream(position, (int)length, buffer);
				if (HResult.Failed(res)) {
					Log.SendErrorWithStackTrace("Error (0x{0:x8}) returned from IVsTextStream.GetStream(iPos = {1}, iLength = {2}).", res, position, length);
					return String.Empty;
				}

				return Marshal.PtrToStringUni(buffer);
			} finally {
				Marshal.FreeCoTaskMem(buffer);
			}
		}
		/// <summary>
		/// During a text expansion, the point is moved explicitly to the end of the inserted text;
		/// otherwise the marker's own tracking decides where it ends up.
		/// </summary>
		public void Insert(string text) {
			SourceRange textRange = _TextDocument.InsertText(Line, Offset, text);
			if (SolriNex.TextExpansions.IsExpanding)
				ResetCoordinates(textRange.End);
		}
		public void LineDown() {
			LineDown(1);
		}
		public void LineDown(int count) {
			Option<int> lines = TextBufferUtils.GetLastLine(_Buffer);
			if (lines.IsNone)
				return;
			// The target line is clamped to lines.Value, and the offset is clamped
			// to that line's length, so moving down never lands past the buffer or inside virtual
			// space.
			int nextLine = Math.Min(_Line + count, lines.Value);

			Option<int> nextLength = TextBufferUtils.GetLineLength(_Buffer, nextLine);
			if (nextLength.IsNone)
				return;
			int selectionLength = nextLength.Value;

			int nextOffset = Math.Min(_Offset, selectionLength);
			Move(nextLine + 1, nextOffset + 1);
		}
		public void LineUp() {
			LineUp(1);
		}
		public void LineUp(int count) {
			int nextLine = Math.Max(_Line - count, 0);

			Option<int> nextLength = TextBufferUtils.GetLineLength(_Buffer, nextLine);
			if (nextLength.IsNone)
				return;
			int selectionLength = nextLength.Value;

			int nextOffset = Math.Min(_Offset, selectionLength);
			Move(nextLine + 1, nextOffset + 1);
		}
		/// <summary>
		/// The read-back of coordinates is skipped while the text-changed event is firing.
		/// </summary>
		public void Move(int line, int offset) {
			Move(line, offset, !EventNexus.TextChangedFiring);
		}
		public void Move(SourcePoint point) {
			Move(point.Line, point.Offset);
		}
		public void Move(int position) {
			Move(position, !EventNexus.TextChangedFiring);
		}
		/// <summary>
		/// The result never goes below 1; for example, Position 3 with count 5 gives 1.
		/// </summary>
		public void MoveLeft(int count) {
			int nextPos = Math.Max(Position - count, 1); // Do not allow auto-correct past the first char
			Move(nextPos, !EventNexus.TextChangedFiring);
		}
		/// <summary>
		/// size + 1 is the position just after the last character, the furthest a point can go.
		/// </summary>
		public void MoveRight(int count) {
			Option<int> length = TextBufferUtils.GetSize(_Buffer);
			if (length.IsNone)
				return;
			int nextPos = Math.Min(Position + count, length.Value + 1); // Do not allow auto-correct past the last char
			Move(nextPos, !EventNexus.TextChangedFiring);
		}
		/// <summary>
		/// Moves to the last line, just after its final character.
		/// </summary>
		public void MoveToEndOfDocument() {
			Option<int> lastLine = TextBufferUtils.GetLastLine(_Buffer);
			if (lastLine.IsNone)
				return;
			Option<int> lastLineLength = TextBufferUtils.GetLineLength(_Buffer, lastLine.Value);
			if (lastLineLength.IsNone)
				return;
			Move(lastLine.Value + 1, lastLineLength.Value + 1, !EventNexus.TextChangedFiring);
		}
		public void MoveToEndOfLine() {
			Move(Line, LineLength + 1, !EventNexus.TextChangedFiring);
		}
		public void MoveToStartOfDocument() {
			Move(1, 1, !EventNexus.TextChangedFiring);
		}
		public void MoveToStartOfLine() {
			Move(Line, 1, !EventNexus.TextChangedFiring);
		}
		public SourcePoint ToSourcePoint() {
			return new SourcePoint(Line, Offset);
		}
		#endregion

		#region Public properties
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool IsRestored { get { return _IsRestored; } set { _IsRestored = value; } }
		/// <summary>
		/// True when a marker was never built, failed to build, or has been invalidated.
		/// </summary>
		public bool Invalid { get { return _LineMarker == null; } }
		public int Line { get { return _Line + 1; } }
		public string Name { get { return _Name; } }
		/// <summary>
		/// Converts the character offset into a column that accounts for tabs.
		/// </summary>
		public int Column { get { return _TextDocument.OffsetToTabColumn(Line, Offset); } }
		public int Offset { get { return _Offset + 1; } }
		public EditPointOptions Options {
			get { return _Options; }
			set {
				if (_Options == value)
					return;
				_Options = value;
			}
		}
		/// <summary>
		/// Returns -1 when the buffer cannot map the line/offset to a position.
		/// </summary>
		public int Position {
			get {
				Option<int> position = TextBufferUtils.GetPositionOfLineIndex(_Buffer, _Line, _Offset);
				if (position.IsNone)
					return -1;
				// positions are 0-based in the marker and 1-based in the source view
				return position.Value + 1;
			}
		}
		public TextDocument TextDocument { get { return _TextDocument; } }
		/// <summary>
		/// Compared zero-based: true only on the last line with the offset equal to that line's
		/// length.
		/// </summary>
		public bool AtEndOfDocument {
			get {
				Option<int> lastLine = TextBufferUtils.GetLastLine(_Buffer);
				if (lastLine.IsNone || _Line != lastLine.Value)
					return false;
				Option<int> lastLineLength = TextBufferUtils.GetLineLength(_Buffer, lastLine.Value);
				if (lastLineLength.IsNone)
					return false;
				return _Offset == lastLineLength.Value;
			}
		}
		/// <summary>
		/// A zero-based _Offset equal to the line length means the point is just past the last
		/// character.
		/// </summary>
		public bool AtEndOfLine {
			get {
				Option<int> lineLength = TextBufferUtils.GetLineLength(_Buffer, _Line);
				if (lineLength.IsNone)
					return false;
				return _Offset == lineLength.Value;
			}
		}
		public bool AtStartOfDocument { get { return _Line == 0 && _Offset == 0; } }
		public bool AtStartOfLine { get { return _Offset == 0; } }
		/// <summary>
		/// Returns '\0' at the start of a line or when the line text is unavailable.
		/// </summary>
		public char CharLeft {
			get {
				string lineText = LineTextLeft;
				if (lineText != String.Empty)
					return lineText[lineText.Length - 1];
				return '\0';
			}
		}
		/// <summary>
		/// Returns '\0' at the end of a line or when the line text is unavailable.
		/// </summary>
		public char CharRight {
			get {
				string lineText = LineTextRight;
				if (lineText != String.Empty)
					return lineText[0];
				return '\0';
			}
		}
		/// <summary>
		/// Returns -1 when the length cannot be read.
		/// </summary>
		public int LineLength {
			get {
				Option<int> length = TextBufferUtils.GetLineLength(_Buffer, _Line);
				if (length.IsNone)
					return -1;
				return length.Value;
			}
		}
		public string LineTextLeft {
			get {
				Option<string> lineText = TextBufferUtils.GetLineText(_Buffer, _Line);
				if (lineText.IsNone)
					return String.Empty;
				return lineText.Value.Substring(0, _Offset);
			}
		}
		public string LineTextRight {
			get {
				Option<string> lineText = TextBufferUtils.GetLineText(_Buffer, _Line);
				if (lineText.IsNone)
					return String.Empty;
				return lineText.Value.Substring(_Offset);
			}
		}
		/// <summary>
		/// Whitespace-only lines count as empty; unreadable text counts as not empty.
		/// </summary>
		public bool OnEmptyLine {
			get {
				Option<string> text = TextBufferUtils.GetLineText(_Buffer, _Line);
				if(text.IsNone)
					return false;
				return text.Value.Trim().Length == 0;
			}
		}

		/// <summary>
		/// Only an offset strictly greater than the length counts; an offset equal to the length is
		/// the end of the line.
		/// </summary>
		public bool InsideVirtualSpace {
			get {
				return _Offset > LineLength;
			}
		}
		public bool IsDeletable {
			get { return (_Options & EditPointOptions.Deletable) == EditPointOptions.Deletable; }
			set { SetOption(EditPointOptions.Deletable, value); }
		}
		public bool IsPushable {
			get { return (_Options & EditPointOptions.Pushable) == EditPointOptions.Pushable; }
			set { SetOption(EditPointOptions.Pushable, value); }
		}
		public bool IsAnchorable {
			get { return (_Options & EditPointOptions.Anchorable) == EditPointOptions.Anchorable; }
			set { SetOption(EditPointOptions.Anchorable, value); }
		}
		public int RecentLine {
			get { return _RecentLine + 1; }
		}
		public int RecentOffset {
			get { return _RecentOffset + 1; }
		}

		/// <summary>
		/// Enables Store; Restore refuses to act while this is false.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool UseStoring { get { return _UseStoring; } set { _UseStoring = value; } }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool WasStored { get { return _Location != null; } }
		#endregion

		#region IComparable Members
		/// <summary>
		/// A null argument sorts after this point (-1); any type other than EditPoint or
		/// SourcePoint throws.
		/// </summary>
		int IComparable.CompareTo(object obj) {
			if (obj == null)
				return -1;
			if (obj.GetType() == typeof(EditPoint))
				return CompareTo((EditPoint)obj);
			if (obj.GetType() == typeof(SourcePoint))
				return CompareTo((SourcePoint)obj);

			throw new System.ArgumentException("obj is of an inappropriate type.", "obj");
		}

		/// <summary>
		/// The buffers are compared by reference, and points from different buffers throw. Ordering
		/// is by line, then by offset.
		/// </summary>
		public int CompareTo(EditPoint point) {
			if ((object)point == null)
				return -1;

			if (_Buffer != point._Buffer)
				throw new ArgumentException("point is not owned by the same text buffer as this.", "point");

			if (_Line < point._Line)
				return -1;

			if (_Line > point._Line)
				return 1;

			if (_Offset < point._Offset)
				return -1;

			if (_Offset > point._Offset)
				return 1;

			return 0;
		}

		/// <summary>
		/// Compares one-based values, by line first and then by offset.
		/// </summary>
		public int CompareTo(SourcePoint point) {
			int line = Line;

			if (line < point.Line)
				return -1;

			if (line > point.Line)
				return 1;

			int offset = this.Offset;
			if (offset < point.Offset)
				return -1;

			if (offset > point.Offset)
				return 1;

			return 0;
		}
		#endregion

		#region ICloneable Members
		object ICloneable.Clone() {
			return Clone();
		}

		/// <summary>
		/// Creates a new point at the same one-based location; the name and options are not carried
		/// over.
		/// </summary>
		public EditPoint Clone() {
			return SolriNex.EditPoints.New(_TextDocument, Line, Offset);
		}
		#endregion

		#region IDispose Members
		/// <summary>
		/// Releases resources held by this object.
		/// </summary>
		public void Dispose() {
			Release();
		}

		/// <summary>
		/// Reports the inverse of InUse.
		/// </summary>
		public bool IsDisposed { get { return !InUse; } }
		#endregion

		#region Comparison Operator overloads
		/// <summary>
		/// Two nulls are equal, and a null on only one side is unequal.
		/// </summary>
		public static bool operator ==(EditPoint value1, EditPoint value2) {
			if((object)value1 == null)
				return (object)value2 == null;
			return value1.Equals(value2);
		}
		
		public static bool operator !=(EditPoint value1, EditPoint value2) {
			return !(value1 == value2);
		}
		
		/// <summary>
		/// The relational operators go through IComparable, so a null right operand counts as
		/// smaller than value1.
		/// </summary>
		public static bool operator <(EditPoint value1, EditPoint value2) {
			return ((IComparable)value1).CompareTo(value2) < 0;
		}
		
		public static bool operator <=(EditPoint value1, EditPoint value2) {
			return ((IComparable)value1).CompareTo(value2) <= 0;
		}
		
		public static bool operator >(EditPoint value1, EditPoint value2) {
			return ((IComparable)value1).CompareTo(value2) > 0;
		}

		public static bool operator >=(EditPoint value1, EditPoint value2) {
			return ((IComparable)value1).CompareTo(value2) >= 0;
		}

		public static bool operator ==(EditPoint value1, SourcePoint value2) {
			if((object)value1 == null)
				return (object)value2 == null;
			return value1.Equals(value2);
		}

		public static bool operator !=(EditPoint value1, SourcePoint value2) {
			return !(value1 == value2);
		}

		public static bool operator <(EditPoint value1, SourcePoint value2) {
			return ((IComparable)value1).CompareTo(value2) < 0;
		}

		public static bool operator <=(EditPoint value1, SourcePoint value2) {
			return ((IComparable)value1).CompareTo(value2) <= 0;
		}

		public static bool operator >(EditPoint value1, SourcePoint value2) {
			return ((IComparable)value1).CompareTo(value2) > 0;
		}

		public static bool operator >=(EditPoint value1, SourcePoint value2) {
			return ((IComparable)value1).CompareTo(value2) >= 0;
		}

		public static bool operator ==(SourcePoint value1, EditPoint value2) {
			if((object)value1 == null)
				return (object)value2 == null;
			return value2.Equals(value1);
		}
		
		public static bool operator !=(SourcePoint value1, EditPoint value2) {
			return !(value2 == value1);
		}
		
		/// <summary>
		/// These mirrored operators swap the operands and invert the comparison, so SourcePoint
		/// &lt; EditPoint holds when the EditPoint compares greater.
		/// </summary>
		public static bool operator <(SourcePoint value1, EditPoint value2) {
			return ((IComparable)value2).CompareTo(value1) > 0;
		}
		
		public static bool operator <=(SourcePoint value1, EditPoint value2) {
			return ((IComparable)value2).CompareTo(value1) >= 0;
		}
		
		public static bool operator >(SourcePoint value1, EditPoint value2) {
			return ((IComparable)value2).CompareTo(value1) < 0;
		}

		public static bool operator >=(SourcePoint value1, EditPoint value2) {
			return ((IComparable)value2).CompareTo(value1) <= 0;
		}

		#endregion
	}
}
