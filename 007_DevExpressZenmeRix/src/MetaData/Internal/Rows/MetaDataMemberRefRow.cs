/*
 * Loads one MemberRef table row: the parent from a MemberRefParent coded index, the name from the
 * strings heap and the signature blob. When the parent is a TypeRef, the row also registers itself
 * with the scope, which the custom attribute rows rely on.
 */
using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.MetaData.Interop;

namespace DevExpress.ZenmeRix.MetaData.Internal.Rows {
    internal class MetaDataMemberRefRow : MetaDataTableRow {
        private string m_Name;
        private uint m_Parent;
        private byte[] m_Blob;

        public MetaDataMemberRefRow(MetaDataTable table, int id, MetaDataScope scope, TableContainer tableContainer)
            : base(table, id, scope, tableContainer) {
        }

        internal override void LoadData() {
            MemberRefScheme data = GetRowData(CorTokenType.MemberRef) as MemberRefScheme;
            uint clazz = data.Class;
            m_Parent = MetaDataToken.TokenFromCodedToken(clazz, CodedMemberRefParentBits);
            uint nameIndex = data.NameIndex;
            m_Name = GetStringsHeapItem(nameIndex);
            uint signature = data.Signature;
            m_Blob = GetBlobHeapItem(signature);
            // Runs last because it needs m_Parent already decoded.
            AddRidToNumberRowsIfNeeded();
        }
        /// <summary>
        /// Records the TypeRef and MemberRef row pair with the scope. Custom attribute rows later
        /// use this to recognize InternalsVisibleTo constructors by rid, XmlnsDefinition ones by token.
        /// </summary>
        private void AddRidToNumberRowsIfNeeded() {
            uint type = MetaDataToken.TypeFromToken(m_Parent);
            // Any parent other than a TypeRef registers nothing.
            if(type != MetaDataType.mdtTypeRef)
                return;
            uint rid = MetaDataToken.RidFromToken(m_Parent);
            Scope.AddInternalsVisibleNumberRow(rid, (uint)ID);
            Scope.AddXmlNamespaceNumberRow(m_Parent, Token);
        }

        public string Name { get { return m_Name; } }
        public byte[] Blob { get { return m_Blob; } }
        public uint Parent { get { return m_Parent; } }
    }
}
