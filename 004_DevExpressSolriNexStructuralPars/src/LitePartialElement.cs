/*
 * Base for elements that can be located in several source files at once. It keeps three parallel
 * lists: files, whole ranges and name ranges. AddLocation appends one entry to each list, so index
 * i in every list describes the same location. RemoveLocationAt removes that same index from each.
 * The lists are created lazily, and the getters return shared empty collections, TextRange.Empty
 * or null when nothing is recorded. The binary form writes files, name ranges, ranges and the fake
 * flag, and ReadData reads them back in that order.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal abstract class LitePartialElement : LiteElement {
		/// <summary>
		/// Excluded from runtime serialization by NonSerialized, while WriteData still stores it in
		/// the binary form.
		/// </summary>
		[NonSerialized]
		private LiteSourceFileCollection _FileList;
		TextRangeCollection _NameRangeList;
		TextRangeCollection _RangeList;
		bool _IsFakeNode;
		public LitePartialElement() {
		}
		#region Services
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LitePartialElement))
				return;
			LitePartialElement node = (LitePartialElement)source;
			_IsFakeNode = node._IsFakeNode;
			// The file list is a new collection holding the same file objects, while both range
			// lists are deep-cloned.
			if(node._FileList != null) {
				_FileList = new LiteSourceFileCollection();
				for(int i = 0; i < node._FileList.Count; i++)
					_FileList.Add(node._FileList[i]);
			}
			if(node._NameRangeList != null)
				_NameRangeList = node._NameRangeList.DeepClone(options) as TextRangeCollection;
			if(node._RangeList != null)
				_RangeList = node._RangeList.DeepClone(options) as TextRangeCollection;
		}
		public override void AddLocation(SourceFile file, TextRange range, TextRange nameRange) {
			// A null file adds nothing to any list, which keeps the three lists the same length.
			// An empty name range falls back to the whole range, so AddLocation(f, r,
			// TextRange.Empty) appends f, r and r.
			if(file == null)
				return;
			FileList.Add(file);
			RangeList.Add(range);
			if(!nameRange.IsEmpty)
				NameRangeList.Add(nameRange);
			else
				NameRangeList.Add(range);
		}
		public override void RemoveLocation(SourceFile file) {
			if(file == null)
				return;
			int index = FileList.IndexOf(file);
			// A file that is not recorded gives a negative index and nothing is removed.
			if(index < 0)
				return;
			RemoveLocationAt(index);
		}
		public override void RemoveLocationAt(int index) {
			// The file and name lists must exist and the index must be in range. The range list is
			// checked on its own because it is read and stored independently.
			if(_FileList == null || _NameRangeList == null)
				return;
			if(index < 0 || index >= _FileList.Count)
				return;
			_FileList.RemoveAt(index);
			_NameRangeList.RemoveAt(index);
			if(_RangeList != null && index < _RangeList.Count)
				_RangeList.RemoveAt(index);
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void SetFakeFlag(bool isFakeNode) {
			_IsFakeNode = isFakeNode;
		}
		#region FileSystem
		/// <summary>
		/// Does not call base.ReadData, and WriteData does not call base.WriteData either, so the
		/// two stay symmetric.
		/// </summary>
		public override void ReadData(BinaryReader reader) {
			_FileList = ReadFiles(reader);
			_NameRangeList = ReadRanges(reader);
			_RangeList = ReadRanges(reader);
			_IsFakeNode = reader.ReadBoolean();
		}
		public override void WriteData(BinaryWriter writer) {
			WriteFiles(writer, _FileList);
			WriteRanges(writer, _NameRangeList);
			WriteRanges(writer, _RangeList);
			writer.Write(_IsFakeNode);
		}
		#endregion
		#endregion
		#region Accessors
		/// <summary>
		/// Lazily created, for the write paths only.
		/// </summary>
		LiteSourceFileCollection FileList {
			get {
				if(_FileList == null)
					_FileList = new LiteSourceFileCollection();
				return _FileList;
			}
		}
		TextRangeCollection RangeList {
			get {
				if(_RangeList == null)
					_RangeList = new TextRangeCollection();
				return _RangeList;
			}
		}
		TextRangeCollection NameRangeList {
			get {
				if(_NameRangeList == null)
					_NameRangeList = new TextRangeCollection();
				return _NameRangeList;
			}
		}
		#endregion
		#region Instance Interface
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool IsFakeNode { get { return _IsFakeNode; } }
		public override ISourceFileCollection Files {
			get {
				if(_FileList == null)
					return EmptyLiteElements.EmptyISourceFileCollection;
				return _FileList;
			}
		}
		/// <summary>
		/// Null when no location has been added.
		/// </summary>
		public override ISourceFile FirstFile {
			get {
				if(_FileList == null || _FileList.Count == 0)
					return null;
				return _FileList[0] as ISourceFile;
			}
		}
		public override ITextRangeCollection NameRanges {
			get {
				if(_NameRangeList == null)
					return EmptyLiteElements.EmptyTextRangeCollection;
				return _NameRangeList;
			}
		}
		/// <summary>
		/// TextRange.Empty when no location has been added, and FirstRange does the same.
		/// </summary>
		public override TextRange FirstNameRange {
			get {
				if(_NameRangeList == null || _NameRangeList.Count == 0)
					return TextRange.Empty;
				return _NameRangeList[0];
			}
		}
		public override ITextRangeCollection Ranges {
			get {
				if(_RangeList == null)
					return EmptyLiteElements.EmptyTextRangeCollection;
				return _RangeList;
			}
		}
		public override TextRange FirstRange {
			get {
				if(_RangeList == null || _RangeList.Count == 0)
					return TextRange.Empty;
				return _RangeList[0];
			}
		}
		#endregion
	}
}
