/*
 * Loads one ExportedType table row and resolves its nesting. LoadData joins namespace and name and
 * expands the Implementation coded index. SetFileAndFullName then walks up through the enclosing
 * ExportedType rows to build the full nested name and to find the token that finally holds the
 * type. GetFile and GetFullName return those results.
 */
using System;
using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
    internal class MetaDataExportedTypeRow : MetaDataTableRow, IMetaDataExportedTypeRow {

        private string m_Name;
        private uint m_Implementation;
        private uint m_TypeDef;
        private uint m_Flags;
        private string _FullName;
        private uint _File;

        public MetaDataExportedTypeRow(MetaDataTable table, int id, MetaDataScope scope, TableContainer tableContainer)
            : base(table, id, scope, tableContainer) {
        }

        internal override void LoadData() {
            ExportedTypeScheme data = GetRowData(CorTokenType.ExportedType) as ExportedTypeScheme;
            m_Flags = data.Flags;
            // TypeDefId is stored as read, without conversion to a token.
            m_TypeDef = data.TypeDefId;
            uint typeNameIndex = data.TypeNameIndex;
            string typeName = GetStringsHeapItem(typeNameIndex);
            uint typeNamespaceIndex = data.TypeNamespaceIndex;
            string typeNamespace = GetStringsHeapItem(typeNamespaceIndex);
            // Either part may be empty; CombainName then returns the other part alone.
            m_Name = RowHelper.CombainName(typeNamespace, typeName);
            uint implementation = data.Implementation;
            m_Implementation = MetaDataToken.TokenFromCodedToken(implementation, CodedImplementationBits);
            SetFileAndFullName();
        }

        public uint GetFile() {
            return _File;
        }

        public string GetFullName() {
            return _FullName;
        }
        /// <summary>
        /// Each step puts the enclosing type's name in front, joined with '+'. For example, a row
        /// named "Inner" whose Implementation points to an ExportedType row "N.Outer" gives
        /// "N.Outer+Inner". _File then becomes Outer's own Implementation, the first token whose
        /// table is not ExportedType.
        /// </summary>
        public void SetFileAndFullName() {
            string name = m_Name;
            uint type = m_Implementation;
            while(MetaDataToken.TypeFromToken(type) == MetaDataType.mdtExportedType) {
                int rid = (int)MetaDataToken.RidFromToken(type);
                // Reads the enclosing row's columns directly by rid, not through that row's own
                // object.
                ExportedTypeScheme data = GetRowData(CorTokenType.ExportedType, rid) as ExportedTypeScheme;
                uint implementation = data.Implementation;
                type = MetaDataToken.TokenFromCodedToken(implementation, CodedImplementationBits);
                uint typeNameIndex = data.TypeNameIndex;
                string typeName = GetStringsHeapItem(typeNameIndex);
                uint typeNamespaceIndex = data.TypeNamespaceIndex;
                string typeNamespace = GetStringsHeapItem(typeNamespaceIndex);
                string clazz = RowHelper.CombainName(typeNamespace, typeName);
                name = clazz + '+' + name;
            }
            _FullName = name;
            _File = type;            
        }

        public string Name { get { return m_Name; } }
        public uint Implementation { get { return m_Implementation; } }
        public uint TypeDef { get { return m_TypeDef; } }
        public uint Flags { get { return m_Flags; } }
    }
}
