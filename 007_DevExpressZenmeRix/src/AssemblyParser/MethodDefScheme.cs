/*
 * Reads one MethodDef row and, when LoadMethodsOption.Load is set, also parses the method's IL
 * body from the PE image at the row's RVA. The body parse reads the tiny or fat header, copies the
 * IL bytes, and for fat headers walks the chained extra data sections to collect exception
 * handling clauses. It uses the PE image's own reader, not the metadata reader, and resets that
 * reader's position after header parsing so that table reading can continue.
 */
using System;
using System.Collections.Generic;
using DevExpress.ZenmeRix.MetaData;
using DevExpress.ZenmeRix.MetaData.Internal;

namespace DevExpress.ZenmeRix.AssemblyParser {
	// Ecma-335, II.22.26 MethodDef : 0x06
	internal class MethodDefScheme : BaseTableScheme {
		/// <summary>
		/// These are the values of the low two bits of the first header byte.
		/// </summary>
		const byte CoreILMethod_TinyFormat = 2;
		const byte CoreILMethod_FatFormat = 3;
		uint _Rva;
		ushort _ImplFlags;
		ushort _Flags;
		uint _NameIndex;
		uint _Signature;
		uint _ParamList;
		/// <summary>
		/// Stays null when bodies are not loaded, when there is no RVA, or when the code size is
		/// zero.
		/// </summary>
		byte[] _MethodBody;
		/// <summary>
		/// Set only from a fat header; otherwise it stays 0.
		/// </summary>
		uint _LocalVariablesToken;
		/// <summary>
		/// Created lazily, so it stays null for a method that has no clauses.
		/// </summary>
		List<ExceptionHandlerData> _ExceptionHanlders;

		protected override BaseTableScheme ReadScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
			if(reader == null)
				return null;
			MethodDefScheme row = new MethodDefScheme();
			row._Rva = reader.ReadUInt32();
			row._ImplFlags = reader.ReadUInt16();
			row._Flags = reader.ReadUInt16();
			row._NameIndex = reader.ReadIndexForStringHeap(heapSize);
			row._Signature = reader.ReadIndexForBlobHeap(heapSize);
			row._ParamList = reader.ReadTableIndex(TableType.Param, rowsNumbers);
			// The body is parsed at this point, while the row is being read, so that later access
			// needs no extra pass.
			if(LoadMethodsOption.Load) {
				ReadMethodBody(row, reader);
			}
			return row;
		}

		/// <summary>
		/// Returns without reading when there is no PE image or reader, when the RVA is 0, when the
		/// RVA cannot be mapped, or when the method is PInvoke.
		/// </summary>
		private void ReadMethodBody(MethodDefScheme methodRow, ByteReader reader) {
			PEImage pe = reader.PEImage;
			if(pe == null) {
				return;
			}
			ByteReader peReader = pe.Reader;
			if(peReader == null || methodRow == null) {
				return;
			}
			//save pe image reader position to restore it in the end of the method
			int oldPosition = peReader.Position;

			//no method body
			if(methodRow.Rva == 0) {
				return;
			}
			if(!peReader.SetRVAPosition(methodRow.Rva, pe)) {
				return;
			}
			if(ZenmeRix.MetaData.Interop.CorMethodAttr.IsMdPinvokeImpl(methodRow.Flags)) {//no body for pinvoke method
				return;
			}
			try {
				byte methodHeaderByte = peReader.ReadByte();
				// Example: header byte 0x1A gives 0x1A & 3 = 2, so the tiny path is taken. A fat
				// header has the value 3 in these bits.
				if((methodHeaderByte & 0x3/*bottom two bits*/) == CoreILMethod_FatFormat) {
					ReadFatMethod(peReader, methodRow);
				} else {
					ReadTinyMethod(peReader, methodRow, methodHeaderByte);
				}
			} finally {
				//reset pe image reader to initial position
				peReader.SetPosition(oldPosition);
			}
		}

		private void ReadFatMethod(ByteReader reader, MethodDefScheme methodRow) {
			// Steps back over the header byte already read, so the two-byte flags-and-size word is
			// read whole.
			reader.SetPosition(reader.Position - 1);
			ushort methodFlags = reader.ReadUInt16();
			reader.ReadUInt16();//max stack
			int methodSize = (int)reader.ReadUInt32();
			methodRow._LocalVariablesToken = reader.ReadUInt32();

			ReadMethodBytes(reader, methodSize, methodRow);

			// Flag 0x8 marks extra data sections that follow the code, so they are read only after
			// the code bytes.
			if((methodFlags & 0x8) == 0x8) {
				ReadMethodDataSection(reader, methodRow);
			}
		}

		private void ReadMethodDataSection(ByteReader reader, MethodDefScheme methodRow) {
			//align(4), important to us for reading data sections that exceed 65535 bytes
			int paddingLength = reader.GetPaddingBytes(reader.Position);
			reader.AdjustPosition(paddingLength);
			byte flags = reader.ReadByte();
			// Bit 0x40 selects the fat section format. Bit 0x80 means another section follows,
			// which is read by recursion.
			if((flags & 0x40) == 0x40) {
				ReadFatMethodSection(reader, methodRow);
			} else {
				ReadSmallMethodSection(reader, methodRow);
			}
			if((flags & 0x80) == 0x80) {
				ReadMethodDataSection(reader, methodRow);
			}
		}

		private void ReadFatMethodSection(ByteReader reader, MethodDefScheme methodRow) {
			// Steps back so that one Int32 covers the kind byte (the low byte) and the 3-byte data
			// size (bits 8 to 31).
			reader.AdjustPosition(-1);
			int size = reader.ReadInt32();

			// Each fat clause is 24 bytes after a 4-byte section header. Example: size 52 gives
			// (52 - 4) / 24 = 2 clauses.
			int clauses = ((size >> 8) - 4) / 24;
			if(clauses > 0 && methodRow._ExceptionHanlders == null) {
				methodRow._ExceptionHanlders = new List<ExceptionHandlerData>();
			}
			for(int i = 0; i < clauses; ++i) {
				ExceptionHandlerData ehData = new ExceptionHandlerData();

				uint flags = reader.ReadUInt32();
				ehData.Type = GetExceptionTypeFromFlags(flags);
				ehData.TryOffset = reader.ReadUInt32();
				ehData.TryLength = reader.ReadUInt32();
				ehData.HandlerOffset = reader.ReadUInt32();
				ehData.HandlerLength = reader.ReadUInt32();
				ehData.ExceptionClassTokenOrFilterOffset = reader.ReadUInt32();

				methodRow._ExceptionHanlders.Add(ehData);
			}
		}

		/// <summary>
		/// The bits are tested in the order 1, 2, 4. Example: flags 2 gives FinallyClause, and
		/// flags 0 gives TypedExceptionClause.
		/// </summary>
		private ExceptionHandlerType GetExceptionTypeFromFlags(uint flags) {
			if((flags & 1) == 1) {
				return ExceptionHandlerType.ExceptionFilterAndHanlderClause;
			}
			if((flags & 2) == 2) {
				return ExceptionHandlerType.FinallyClause;
			}
			if((flags & 4) == 4) {
				return ExceptionHandlerType.FaultClause;
			}
			return ExceptionHandlerType.TypedExceptionClause;
		}

		private void ReadSmallMethodSection(ByteReader reader, MethodDefScheme methodRow) {
			// The kind byte has already been read, so this byte is the data size. Each small
			// clause is 12 bytes: size 28 gives (28 - 4) / 12 = 2.
			int clauses = (reader.ReadByte() - 4) / 12;
			if(clauses > 0 && methodRow._ExceptionHanlders == null) {
				methodRow._ExceptionHanlders = new List<ExceptionHandlerData>();
			}
			// Skips the two reserved bytes of the small section header.
			reader.AdjustPosition(2);
			for(int i = 0; i < clauses; ++i) {
				ExceptionHandlerData ehData = new ExceptionHandlerData();

				uint flags = reader.ReadUInt16();
				ehData.Type = GetExceptionTypeFromFlags(flags);
				ehData.TryOffset = reader.ReadUInt16();
				ehData.TryLength = reader.ReadByte();
				ehData.HandlerOffset = reader.ReadUInt16();
				ehData.HandlerLength = reader.ReadByte();
				ehData.ExceptionClassTokenOrFilterOffset = reader.ReadUInt32();

				methodRow._ExceptionHanlders.Add(ehData);
			}
		}


		private void ReadMethodBytes(ByteReader reader, int methodSize, MethodDefScheme methodRow) {
			// A zero size leaves _MethodBody null instead of holding an empty array.
			if(methodSize == 0) {
				return;
			}
			methodRow._MethodBody = reader.ReadBytes(methodSize);
		}

		private void ReadTinyMethod(ByteReader reader, MethodDefScheme methodRow, byte headerByte) {
			// The code size is kept in the upper six bits. Example: 0x1A >> 2 = 6 bytes.
			int size = headerByte >> 2;

			ReadMethodBytes(reader, size, methodRow);
		}

		public ushort Flags {
			get {
				return _Flags;
			}
		}
		public ushort ImplFlags {
			get {
				return _ImplFlags;
			}
		}
		public uint NameIndex {
			get {
				return _NameIndex;
			}
		}
		public uint ParamList {
			get {
				return _ParamList;
			}
		}
		public uint Rva {
			get {
				return _Rva;
			}
		}
		public uint Signature {
			get {
				return _Signature;
			}
		}
		internal override TableType TableType {
			get {
				return TableType.MethodDef;
			}
		}
		public uint LocalVariablesToken {
			get {
				return _LocalVariablesToken;
			}
		}
		public byte[] MethodBody {
			get {
				return _MethodBody;
			}
		}
		public List<ExceptionHandlerData> ExceptionHandlers {
			get {
				return _ExceptionHanlders;
			}
		}
	}
}
