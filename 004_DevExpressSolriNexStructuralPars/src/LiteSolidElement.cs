/*
 * Base for elements with a single location: one source file and one name range, plus a flags byte
 * that subclasses share, where bit 0 marks a fake node. AddLocation stores the location,
 * RemoveLocation and RemoveLocationAt clear it, and the collection properties wrap the single
 * values into one-item collections that are built anew on each access. Only the name range and the
 * flags are serialized; the file is supplied by the reader rather than read from the stream.
 */
using System;
using System.IO;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	internal abstract class LiteSolidElement : LiteElement {
		#region Fields
		[NonSerialized]
		ISourceFile _File;
		TextRange _NameRange;
		protected byte _Flags;
		#endregion

		#region Methods
		void ClearLocation() {
			// Clearing sets both ends to -1 rather than making the range empty (the range is a
			// value, so it is replaced as a whole).
			_NameRange = new TextRange(-1, -1, -1, -1);
		}
		#endregion

		#region Overrides
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
			if(source == null)
				return;
			base.CloneDataFrom(source, options);
			if(!(source is LiteSolidElement))
				return;
			LiteSolidElement solidSource = (LiteSolidElement)source;
			_Flags = solidSource._Flags;
			_File = solidSource._File;
			// The clone shares the file reference with the source but gets its own copy of the
			// name range.
			_NameRange = solidSource._NameRange.Clone();
		}
		internal void SetFile(SourceFile file) { _File = file; }
		public override void AddLocation(SourceFile file, TextRange range, TextRange nameRange) {
			_File = file;
			_NameRange = nameRange;
			// With no separate name range, the whole range stands in for it.
			if(nameRange.IsEmpty)
				_NameRange = range;
		}
		public override void RemoveLocation(SourceFile file) {
			if(file != _File)
				return;
			RemoveLocationAt(0);
		}
		public override void RemoveLocationAt(int index) {
			// Only index 0 exists because a single location is kept; any other index does nothing.
			if(index != 0)
				return;
			_File = null;
			ClearLocation();
		}
		public override void ReadData(BinaryReader reader) {
			// The order must match WriteData: four ints for the name range, then one flags byte.
			_NameRange = ReadRange(reader);
			_Flags = reader.ReadByte();
		}
		public override void WriteData(BinaryWriter writer) {
			WriteRange(writer, _NameRange);
			writer.Write(_Flags);
		}
		#endregion

		#region Properties
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override void SetFakeFlag(bool isFakeNode) { LiteElementHelper.ChangeBit(ref _Flags, 0, isFakeNode); }
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool IsFakeNode { get { return LiteElementHelper.BitIsSet(_Flags, 0); } }
		internal SourceFile FirstSourceFile { get { return _File as SourceFile; } }
		public override ISourceFileCollection Files {
			get {
				if(_File == null)
					return EmptyLiteElements.EmptyISourceFileCollection;
				return new LiteSourceFileCollection { _File };
			}
		}
		public override ISourceFile FirstFile { get { return _File; } }
		public override ITextRangeCollection NameRanges {
			get {
				if(_NameRange.IsEmpty)
					return EmptyLiteElements.EmptyTextRangeCollection;
				return new TextRangeCollection { _NameRange };
			}
		}
		public override TextRange FirstNameRange { get { return _NameRange; } }
		public override ITextRangeCollection Ranges { get { return EmptyLiteElements.EmptyTextRangeCollection; } }
		public override TextRange FirstRange { get { return TextRange.Empty; } }
		#endregion
	}
}
