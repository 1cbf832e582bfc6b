/*
 * Loads one Field table row: its flags, its name from the strings heap, its signature blob, and
 * its custom attribute list converted to tokens. LoadData always loads the full row. The two
 * filtered loads read the flags first and return false without loading the rest when the member
 * access does not qualify.
 */
using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.ZenmeRix.MetaData.Internal.Signatures;
using System.Collections.Generic;
using CorMethodAttributes = DevExpress.ZenmeRix.MetaData.Interop.CorMethodAttr;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
    internal class MetaDataFieldRow : MetaDataTableRow, IVisibilityRow {
        private string m_Name;
        private uint m_Flags;
        private byte[] m_Blob;
        private List<uint> m_CustomAttributes;
        public MetaDataFieldRow(MetaDataTable table, int id, MetaDataScope scope, TableContainer tableContainer)
            : base(table, id, scope, tableContainer) {
        }

        public bool LoadWithoutInternalData() {
            FieldScheme data = GetRowData(CorTokenType.Field) as FieldScheme;
            m_Flags = data.Flags;
            // Only public, family and family-or-assembly fields pass, so assembly-only and
            // family-and-assembly fields are rejected here.
            uint memberAccess = CorMethodAttributes.mdMemberAccessMask & m_Flags;
            if(memberAccess != CorMethodAttributes.mdPublic && memberAccess != CorMethodAttributes.mdFamily && memberAccess != CorMethodAttributes.mdFamORAssem)
                return false;
            LoadCore(data);
            return true;
        }
        public bool LoadWithoutPrivateData() {
            FieldScheme data = GetRowData(CorTokenType.Field) as FieldScheme;
            m_Flags = data.Flags;
            uint memberAccess = CorMethodAttributes.mdMemberAccessMask & m_Flags;
            // Rejects only private and privatescope fields; every other access level is loaded.
            if(memberAccess == CorMethodAttributes.mdPrivateScope || memberAccess == CorMethodAttributes.mdPrivate)
                return false;
            LoadCore(data);
            return true;
        }

        internal override void LoadData() {
            FieldScheme data = GetRowData(CorTokenType.Field) as FieldScheme;
            m_Flags = data.Flags;
            LoadCore(data);
        }
        /// <summary>
        /// Shared by all three loads; the caller must already have set m_Flags.
        /// </summary>
        private void LoadCore(FieldScheme data) {
            uint nameIndex = data.NameIndex;
            m_Name = GetStringsHeapItem(nameIndex);
            uint signature = data.Signature;
            m_Blob = GetBlobHeapItem(signature);
            LoadCustomAttributes();
        }
        /// <summary>
        /// The list is converted in place, so CustomAttributes exposes tokens rather than rids. A
        /// null result from the table stream stays null.
        /// </summary>
        private void LoadCustomAttributes() {
            m_CustomAttributes = GetCustomAttributes();
            RowHelper.CustomAttributesRidsConvert(m_CustomAttributes);
        }
        private List<uint> GetCustomAttributes() {
            TableStream tableStream = Scope.MetaData.TableStream;
            return tableStream.GetFieldCustomAttributes((uint)ID);
        }
        public string Name { get { return m_Name; } }
        public uint Flags { get { return m_Flags; } }
        public byte[] Blob { get { return m_Blob; } }
        public List<uint> CustomAttributes { get { return m_CustomAttributes; } }
    }
}
