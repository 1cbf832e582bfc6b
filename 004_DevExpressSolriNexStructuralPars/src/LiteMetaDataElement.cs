/*
 * Base for metadata-backed lite elements, which have no source locations: location edits are
 * ignored, and file and range queries return null or empty values. Serialization is type-tagged.
 * An element is written with a registry type byte first, and the static Read uses that byte to
 * create the right subclass through LiteMetaDataElementRegistry, then fills its name and data.
 */
using System;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
    [Serializable]
    abstract class LiteMetaDataElement : LiteElement, IMetaDataElement {
        public LiteMetaDataElement() { }

        private static LiteMetaDataElement CreateInstance(LiteMetaDataElementType elementType) {
            return LiteMetaDataElementRegistry.CreateInstance(elementType);
        }

        private static LiteMetaDataElementType ReadElementType(BinaryReader reader) {
            return (LiteMetaDataElementType)reader.ReadByte();
        }

        protected override void WriteElementType(LiteElement element, BinaryWriter writer) {
            writer.Write((byte)LiteMetaDataElementRegistry.GetMetaDataElementType(element));
        }

        /// <summary>
        /// Reads an Int32 count. When it is zero, the collection is left untouched and no
        /// collection-type byte follows. Otherwise a collection-type byte selects the collection
        /// created with that capacity, and each item is read recursively and added with this
        /// element as parent.
        /// </summary>
        protected override void ReadElements<T>(ref T collection, BinaryReader reader) {
            int itemCount = reader.ReadInt32();
            if (itemCount == 0)
                return;

            CollectionType collectionType = (CollectionType)reader.ReadByte();
            // If the created collection is not a T, the as cast leaves collection null.
            collection = LiteCollectionRegistry.CreateInstance(collectionType, itemCount) as T;
            for (int i = 0; i < itemCount; i++) {
                LiteMetaDataElement element = Read(reader);
                LiteElementHelper.AddElement(this, collection, element);
            }
        }

        public override void AddLocation(SourceFile file, TextRange range, TextRange nameRange) { }
        public override void RemoveLocation(SourceFile file) { }
        public override void RemoveLocationAt(int index) { }

        #region Serialization routines
        public static void Write(BinaryWriter writer, LiteMetaDataElement element) {
            if (element == null) {
                // Read returns null only for LiteMetaDataElementType.Unknown, so this zero marker
                // reads back as null only if Unknown has the value 0.
                writer.Write((byte)0);
                return;
            }

            element.Write(writer);
        }

        /// <summary>
        /// Expects, in order, the type byte, the name read by LiteElement.ReadElementName, and
        /// whatever the created instance's ReadData consumes.
        /// </summary>
        public static LiteMetaDataElement Read(BinaryReader reader) {
            LiteMetaDataElementType type = ReadElementType(reader);
            if (type == LiteMetaDataElementType.Unknown)
                return null;

            LiteMetaDataElement result = CreateInstance(type);
            result.Name = LiteElement.ReadElementName(reader);

            result.ReadData(reader);

            return result;
        }
        #endregion

        #region IElement Members

        public override ISourceFile FirstFile {
            get { return null; }
        }

        public override TextRange FirstRange {
            get { return SourceRange.Empty; }
        }

        public override ISourceFileCollection Files {
            get { return EmptyLiteElements.EmptyISourceFileCollection; }
        }

        public override TextRange FirstNameRange {
            get { return SourceRange.Empty; }
        }

        public override ITextRangeCollection NameRanges {
            get { return EmptyLiteElements.EmptyTextRangeCollection; }
        }

        public override ITextRangeCollection Ranges {
            get { return EmptyLiteElements.EmptyTextRangeCollection; }
        }
        #endregion
    }
}
