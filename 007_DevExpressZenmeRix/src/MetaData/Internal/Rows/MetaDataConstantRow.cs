/*
 * Resolves one Constant table row. LoadData decodes the parent token and fetches the value blob.
 * AddConstElement then converts the blob into a typed value according to its element type. For
 * field, parameter and property parents, it registers that value with the scope against the owning
 * row's ID. Failed conversions or lookups register nothing instead of throwing.
 */
using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.MetaData.Interop;
using System.Text;
using System;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
    internal class MetaDataConstantRow : MetaDataTableRow {
        private uint _Parent;
        private byte[] m_Blob;

        public MetaDataConstantRow(MetaDataTable table, int id, MetaDataScope scope, TableContainer tableContainer)
            : base(table, id, scope, tableContainer) {
        }
        internal override void LoadData() {
            ConstantScheme scheme = GetRowData(CorTokenType.Constant) as ConstantScheme;
            uint parent = scheme.Parent;
            // Parent is a HasConstant coded index; it is expanded here to a full token so that its
            // table type can be checked.
            _Parent = MetaDataToken.TokenFromCodedToken(parent, CodedHasConstantBits);
            m_Blob = GetBlobHeapItem(scheme.Value);
            ushort type = scheme.Type;
            AddConstElement(type);
        }
        private void AddConstElement(uint constType) {
            // A missing blob registers no constant, and neither does an empty one, except that an
            // empty string blob registers the empty string.
            if(m_Blob == null || (m_Blob.Length == 0 && constType != CorElementType.ELEMENT_TYPE_STRING))
                return;
            // Only field, parameter and property parents get a constant registered; any other
            // table type returns here.
            uint type = MetaDataToken.TypeFromToken(_Parent);
            switch(type) {
                case MetaDataType.mdtProperty:
                case MetaDataType.mdtParamDef:
                case MetaDataType.mdtField: break;
                default: return;
            }
            // Everything from conversion to registration is guarded. Any exception, such as a blob
            // shorter than its type needs, ends the method with nothing registered.
            try {
                object obj = null;
                switch(constType) {
                    case CorElementType.ELEMENT_TYPE_STRING:
                        // String constants are read as UTF-16 little-endian, two bytes per char,
                        // so a 10-byte blob yields 5 chars.
                        UnicodeEncoding unicode = new UnicodeEncoding();
                        obj = unicode.GetString(m_Blob);
                        break;
                    case CorElementType.ELEMENT_TYPE_BOOLEAN: obj = m_Blob[0] != 0; break;
                    case CorElementType.ELEMENT_TYPE_CHAR: obj = BitConverter.ToChar(m_Blob, 0); break;
                    case CorElementType.ELEMENT_TYPE_I1: obj = (sbyte)m_Blob[0]; break;
                    case CorElementType.ELEMENT_TYPE_I2: obj = BitConverter.ToInt16(m_Blob, 0); break;
                    case CorElementType.ELEMENT_TYPE_I4: obj = BitConverter.ToInt32(m_Blob, 0); break;
                    case CorElementType.ELEMENT_TYPE_I8: obj = BitConverter.ToInt64(m_Blob, 0); break;
                    case CorElementType.ELEMENT_TYPE_U1: obj = m_Blob[0]; break;
                    case CorElementType.ELEMENT_TYPE_U2: obj = BitConverter.ToUInt16(m_Blob, 0); break;
                    case CorElementType.ELEMENT_TYPE_U4: obj = BitConverter.ToUInt32(m_Blob, 0); break;
                    case CorElementType.ELEMENT_TYPE_U8: obj = BitConverter.ToUInt64(m_Blob, 0); break;
                    case CorElementType.ELEMENT_TYPE_R4: obj = BitConverter.ToSingle(m_Blob, 0); break;
                    case CorElementType.ELEMENT_TYPE_R8: obj = BitConverter.ToDouble(m_Blob, 0); break;
                }
                // An element type that no case handles leaves obj null, and nothing is registered.
                if(obj == null)
                    return;
                // The owner is looked up by the parent token; a null result registers nothing.
                MetaDataTableRow owner = Scope.FindRowByToken(_Parent);
                if(owner == null)
                    return;
                Scope.AddConstField(owner.ID, obj);
            }
            catch { }
        }
        public uint Parent { get { return _Parent; } }
    }
}
