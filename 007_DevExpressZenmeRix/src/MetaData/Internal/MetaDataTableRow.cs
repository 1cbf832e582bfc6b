/*
 * Base class for one row object of a metadata table, holding its table, 1-based rid, scope and the
 * raw TableContainer. Subclasses implement LoadData and use the protected helpers to fetch raw row
 * schemes by rid, to compute row-list bounds and to read the strings, blob and GUID heaps. Heap
 * reads go through the scope's parsed MetaData, so the scope must still hold its metadata when
 * they run. Token combines the table id and rid, and ParentInfo links the row to the info object
 * built from it.
 */
using System;

using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.AssemblyParser.Code;
using DevExpress.ZenmeRix.MetaData.Internal.Info;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Internal.Signatures;
using DevExpress.ZenmeRix.MetaData.Interop;


namespace DevExpress.ZenmeRix.MetaData.Internal
{
    using MetaData = DevExpress.ZenmeRix.AssemblyParser.MetaData;
    internal abstract class MetaDataTableRow : IMetaDataTableRow, IMetaDataScopeItem
    {
        private MetaDataTable m_Table;
        private int m_ID;
        private MetaDataScope m_Scope;
        private IMetaDataInfo m_ParentInfo;
        internal abstract void LoadData();
        protected TableContainer _TableContainer;
        // The coded-index kinds (ECMA-335 II.24.2.6) that TokenFromCodedToken expands.
        protected const uint CodedTypeDefOrRefOrSpecBits = TableColumnType.iTypeDefOrRef;
        protected const uint CodedHasConstantBits = TableColumnType.iHasConstant;
        protected const uint CodedCustomAttributeTypeBits = TableColumnType.iCustomAttributeType;
        protected const uint CodedMemberRefParentBits = TableColumnType.iMemberRefParent;
        protected const uint CodedImplementationBits = TableColumnType.iImplementation;
        protected const uint CodedHasCustomAttributeBits = TableColumnType.iHasCustomAttribute;

        public MetaDataTableRow(MetaDataTable table, int id, MetaDataScope scope, TableContainer tableContainer)
        {
            if (table == null)
            {
                throw new ArgumentNullException("table");
            }
            m_Table = table;
            m_ID = id;
            m_Scope = scope;
            _TableContainer = tableContainer;
        }

        internal uint Token
        {
            get
            {
                // Example: row 5 of table 2 gives 0x02000005, the same form that
                // MetaDataScope.FindRowByToken decodes.
                return DevExpress.ZenmeRix.MetaData.Interop.MetaDataToken.TokenFromRid((uint)ID, (uint)(Table.ID << 24));
            }
        
        }

        /// <summary>
        /// Gives the exclusive end of a 1-based rid range: a table with 10 rows yields 11.
        /// </summary>
        protected uint GetRowDataEndIndex(TableType type)
        {
            return (uint)(_TableContainer.GetNumberOfRows(type) + 1);
        }

        protected BaseTableScheme GetRowData(int type)
        {
            return _TableContainer.GetRowFast(type, OffsetIndex(ID));
        }

        /// <summary>
        /// Passes ID to GetRow unchanged, without the minus-one offset that GetRowData applies
        /// before calling GetRowFast.
        /// </summary>
        protected BaseTableScheme GetNextRowData(int type)
        {
            return _TableContainer.GetRow(type, ID);
        }

        protected BaseTableScheme GetRowData(int type, int id)
        {
            return _TableContainer.GetRowFast(type, OffsetIndex(id));
        }

        /// <summary>
        /// Always spans the whole target table: start is 1 and end is one past its row count.
        /// </summary>
        protected void GetListBounds(TableType targetType, out uint start, out uint end)
        {
            start = 1;
            end = 1;

            end = (uint)(_TableContainer.GetNumberOfRows(targetType) + 1);
        }

        private int OffsetIndex(int id)
        {
            int result = id - 1;
            return result;
        }

        protected string GetStringsHeapItem(uint index)
        {
            MetaData data = Scope.MetaData;
            return data.GetStringsHeapRow(index);
        }

        protected byte[] GetBlobHeapItem(uint index)
        {
            MetaData data = Scope.MetaData;
            return data.GetBlobHeapRow(index);
        }

        protected Guid GetGuidHeapItem(uint index)
        {
            MetaData data = Scope.MetaData;
            return data.GetGuidHeapRow(index);
        }

        protected MetaDataTable Table
        {
            get { return m_Table; }
        }

        // IMetaDataTableRow Members
        IMetaDataTable IMetaDataTableRow.Table
        {
            get { return m_Table; }
        }
        public int ID
        {
            get { return m_ID; }
        }

        public IMetaDataInfo ParentInfo
        {
            get { return m_ParentInfo; }
            // ParentInfo can be set only once. Null is ignored, the same object may be assigned
            // again and a different object throws; the casts to object force a reference
            // comparison.
            set
            {
                if (value == null)
                {
                    return;
                }
                if (m_ParentInfo != null && (object)m_ParentInfo != (object)value)
                {
                    throw new ArgumentException("Parent info is invalid.");
                }
                m_ParentInfo = value;
            }
        }

        // IMetaDataScopeItem Members
        internal MetaDataScope Scope
        {
            get { return m_Scope; }
        }
        IMetaDataScope IMetaDataScopeItem.Scope
        {
            get { return m_Scope; }
        }
    }
}
