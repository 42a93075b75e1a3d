namespace evrilix.ListLabel23.DataProviders
{
    /// <summary>
    /// Represents one relation between two tables. ParentTableName and ChildTableName are the
    /// binding names, schema-prefixed when AddRelation prefixes them. The Physical* names and the
    /// schemas hold what was taken from the registered SQL.
    /// </summary>
    [System.Diagnostics.DebuggerDisplay("ParentColumn: {ParentColumnName}; ChildColumn: {ChildColumnName}; ParentTable: {ParentTableName}; ChildTable: {ChildTableName}")]
    class DbCommandTableRelation : ITableRelation, ISchemaProvider
    {
        #region public members
        // must be settable in order to modify names for desinger and runtime
        public string ParentColumnName { get; set; }
        public string ChildColumnName { get; set; }
        public string ParentTableName { get; set; }
        public string ChildTableName { get; set; }
        /// <summary>
        /// Set only in the constructor, since AddRelation checks uniqueness by this name.
        /// </summary>
        public string RelationName { get; private set; }
        public string ParentTableSchema { get; set; }
        public string ChildTableSchema { get; set; }
        public string PhysicalParentTableName { get; set; }
        public string PhysicalChildTableName { get; set; }



        #endregion

        //-----------------------------------------------------------------------------------------------
        /// <summary>
        /// Initializes a new instance of the <see cref="DbCommandTableRelation"/> class.
        /// </summary>
        /// <param name="relationName">Provides the databinding name of the relation. This must not be null or exist already in the data provider.</param>
        /// <param name="parentTableName">Provides the name of the parent table for this relation. It must exists as a table in this data provider.</param>
        /// <param name="childTableName">Provides the name of the child table for this relation. It must exists as a table in this data provider.</param>
        /// <param name="parentColumnName">Provides the name of the column in parent table for this relation. The column must exists as a field in this data provider.</param>
        /// <param name="childColumnName">Provides the name of the column in child table for this relation. The column must exists as a field in this data provider.</param>
        //-----------------------------------------------------------------------------------------------
        public DbCommandTableRelation(string relationName, string parentTableName, string childTableName, string parentColumnName, string childColumnName)
        {
            this.RelationName = relationName;
            this.ParentColumnName = parentColumnName;
            this.ChildColumnName = childColumnName;

            // Physical names and schemas are not set here; AddRelation fills them in after
            // construction.
            this.ParentTableName = parentTableName;
            this.ChildTableName = childTableName;
        }
    } //---------  end of class DbCommandTableRelation  ---------
}
