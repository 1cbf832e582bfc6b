/*
 * Drives reading of the metadata tables stream. A static array holds one prototype scheme per
 * table, in stream order. CalculateRows turns the valid-table bit vector and packed row counts
 * into a TableRowsInfo; ReadTables then walks the prototypes in order on one reader, stepping over
 * skipped tables by size and parsing the others into TableSchemeLists, and returns them in a
 * TableContainer indexed by TableType.
 */
namespace DevExpress.ZenmeRix.AssemblyParser {
    using System.Diagnostics.CodeAnalysis;

    // CLI Partition 24.2.6 Metadata tables
    internal static class TablesReader {

        readonly static TableType[] _TableTypes;
        readonly static BaseTableScheme[] _AllTables;

        /// <summary>
        /// _AllTables must be assigned first: GetTablesTypes reads it through AllTables and would
        /// return null otherwise.
        /// </summary>
        static TablesReader() {
            _AllTables = GetAllTables();
            _TableTypes = GetTablesTypes();
        }

        [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
        static BaseTableScheme[] GetAllTables() {
            // Tables are stored back to back in this order, and ReadTables and CalculateRows both
            // walk this array by position, so inserting, removing or reordering an entry shifts
            // every following table.
            return new BaseTableScheme[] {
                new ModuleScheme(),
                new TypeRefScheme(),
                new TypeDefScheme(),
                new FieldPtrScheme(),
                new FieldScheme(),
                new MethodPtrScheme(),
                new MethodDefScheme(),
                new ParamPtrScheme(),
                new ParamScheme(),
                new InterfaceImplScheme(),
                new MemberRefScheme(),
                new ConstantScheme(),
                new CustomAttributeScheme(),
                new FieldMarshalScheme(),
                new DeclSecurityScheme(),
                new ClassLayoutScheme(),
                new FieldLayoutScheme(),
                new StandAloneSigScheme(),
                new EventMapScheme(),
                new EventPtrScheme(),
                new EventScheme(),
                new PropertyMapScheme(),
                new PropertyPtrScheme(),
                new PropertyScheme(),
                new MethodSemanticsScheme(),
                new MethodImplScheme(),
                new ModuleRefScheme(),
                new TypeSpecScheme(),
                new ImplMapScheme(),
                new FieldRVAScheme(),
                /* these below are used with edit and continue feature only*/
                new ENCLogScheme(),
                new ENCMapScheme(),
                /* end of edit and contine tablels*/
                new AssemblyScheme(),
                new AssemblyProcessorScheme(),
                new AssemblyOSScheme(),
                new AssemblyRefScheme(),
                new AssemblyRefProcessorScheme(),
                new AssemblyRefOSScheme(),
                new FileScheme(),
                new ExportedTypeScheme(),
                new ManifestResourceScheme(),
                new NestedClassScheme(),
                new GenericParamScheme(),
                new MethodSpecScheme(),
                new GenericParamConstraintScheme()
            };
        }

        static TableType[] GetTablesTypes() {
            BaseTableScheme[] allTables = AllTables;
            if(allTables == null)
                return null;

            int numberOfTables = allTables.Length;
            if(numberOfTables <= 0)
                return null;

            TableType[] tableTypes = new TableType[numberOfTables];
            for(int i = 0; i < numberOfTables; i++) {
                BaseTableScheme table = allTables[i];
                if(table != null)
                    tableTypes[i] = table.TableType;
            }
            return tableTypes;
        }

        static bool SkipScheme(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers, BaseTableScheme table) {
            if(!table.IsSkipped)
                return false;

            uint numberOfRows = table.GetRowsNumber(rowsNumbers);
            uint sizeScheme = table.GetSkipSchemeSize(reader, heapSize, rowsNumbers);
            // The product is taken in ulong so large counts cannot wrap; 3 rows of 14 bytes skip
            // 42, anything over int.MaxValue throws. A table with zero rows still returns true,
            // but nothing is skipped.
            ulong sizeToSkip = (ulong)numberOfRows * sizeScheme;
            if(sizeToSkip > int.MaxValue)
                throw new System.ArgumentException("Invalid metadata table size.", "rowsNumbers");
            if(sizeToSkip > 0)
                reader.Skip((int)sizeToSkip);

            return true;
        }

        internal static TableContainer ReadTables(ByteReader reader, byte heapSize, TableRowsInfo rowsNumbers) {
            if(reader == null)
                return null;

            int numberOfTables = _AllTables.Length;
            TableSchemeList[] allTables = new TableSchemeList[numberOfTables];
            foreach(BaseTableScheme table in _AllTables) {
                // Null schemes are passed over without reading or skipping any bytes and leave
                // their slot in allTables null.
                if(table.IsNullSheme)
                    continue;

                if(SkipScheme(reader, heapSize, rowsNumbers, table))
                    continue;

                TableSchemeList rowList = new TableSchemeList();
                table.ReadAllSchemes(reader, heapSize, rowsNumbers, rowList);

                // The result is indexed by TableType rather than by list position, so each
                // TableType value must be less than the number of prototypes.
                int index = (int)table.TableType;
                allTables[index] = rowList;
            }

            return new TableContainer(allTables);
        }

        /// <summary>
        /// rows must not be null, and validVector needs an entry for each table position.
        /// </summary>
        internal static TableRowsInfo CalculateRows(bool[] validVector, uint[] rows) {
            if(validVector == null)
                return null;

            TableType[] tableTypes = TableTypes;
            int numberofTables = tableTypes.Length;
            TableInfo[] allTables = new TableInfo[numberofTables];
            int rowIndex = 0;
            int numberOfRows = rows.Length;
            for(int i = 0; i < numberofTables; i++) {
                // Row counts are packed only for valid tables, so rowIndex advances only on a set
                // flag; flags true, false, true with rows 5 and 7 give counts 5, 0 and 7.
                bool valid = validVector[i];

                uint rowsCount = 0;
                if(valid && rowIndex < numberOfRows) {
                    rowsCount = rows[rowIndex];
                    rowIndex++;
                }

                TableType type = tableTypes[i];
                allTables[(int)type] = new TableInfo(rowsCount);
            }

            return new TableRowsInfo(allTables);
        }

        internal static BaseTableScheme[] AllTables { get { return _AllTables; } }
        internal static TableType[] TableTypes { get { return _TableTypes; } }
    }
}
