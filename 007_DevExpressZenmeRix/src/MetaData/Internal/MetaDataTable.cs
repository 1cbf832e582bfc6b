/*
 * Holds the row objects of one metadata table of a scope. The constructor creates a row for each
 * rid from 1 to the row count through MetaDataTableRowFactory, with LoadMethodsOption temporarily
 * set to the scope's method-body option. MetaDataScope later loads these rows or replaces filtered
 * ones with null, and the Rows setter lets the whole array be swapped.
 */
using DevExpress.ZenmeRix.AssemblyParser;
using DevExpress.ZenmeRix.MetaData.Internal.Info;
using DevExpress.ZenmeRix.MetaData.Internal.Rows;
using DevExpress.ZenmeRix.MetaData.Internal.Signatures;
using DevExpress.ZenmeRix.MetaData.Interop;
using DevExpress.SolriNex.Common;


namespace DevExpress.ZenmeRix.MetaData.Internal
{
    internal class MetaDataTable : MetaDataScopeItem, IMetaDataTable
    {
        private int m_ID;
        private MetaDataTableRow[] m_Rows;

        public MetaDataTable(MetaDataScope scope, int id, int rowsCount) : base(scope)
        {
            m_ID = id;
            bool oldValue = LoadMethodsOption.Load;
            try
            {
                LoadMethodsOption.Load = scope.LoadMethodBodies;
                TableContainer tableContainer = scope.MetaData.TableStream.Tables;
                m_Rows = new MetaDataTableRow[rowsCount];
                // Rids are 1-based, so rid r goes to index r - 1; for example, 3 rows fill indices
                // 0 to 2.
                for (int rowId = 1; rowId <= rowsCount; rowId++)
                {
                    m_Rows[rowId - 1] = MetaDataTableRowFactory.NewRow(this, rowId, scope, tableContainer);
                }
            }
            finally
            {
                LoadMethodsOption.Load = oldValue;
            }

        }

        internal MetaDataTableRow[] Rows
        {
            get { return m_Rows; }
            set { m_Rows = value; }
        }

        // IMetaDataTable Members
        public int ID
        {
            get { return m_ID; }
        }
        IMetaDataTableRow[] IMetaDataTable.Rows
        {
            get { return this.Rows; }
        }
    }
}
