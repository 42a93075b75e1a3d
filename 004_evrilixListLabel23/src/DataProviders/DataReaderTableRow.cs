/*
 * Resolves relations from one row by preparing the related table's command from the owning command
 * set. It first checks that the relation touches this row's table, then fetches the related
 * DbCommandWrapper. It reuses the relation SQL that is cached per relation, or builds and caches
 * it, and binds this row's key values as LLKeyVal parameters. GetChildTable returns the prepared
 * table. GetParentRow reads the first row of the prepared parent table.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;

namespace evrilix.ListLabel23.DataProviders
{
	/// <summary>
	/// Cache entry stored per relation in the command set's parent and child maps, pairing the
	/// tokenized query with its command text.
	/// </summary>
	internal class CachedRelationQuery {
		public SqlTokenizer.ITokenizedSqlQuery TokenizedSql { get; set; }
		public string CommandText { get; set; }
	}

	internal class DataReaderTableRow : ITableRow {
		/// <summary>
		/// May be null, in which case every relation lookup throws.
		/// </summary>
		private DbCommandSetDataProvider _commandSet;
		public bool SupportsGetParentRow { get; private set; }
		public string TableName { get; private set; }
		public ReadOnlyCollection<ITableColumn> Columns { get; private set; }

		public DataReaderTableRow(DbCommandSetDataProvider commandSet, string tableName, List<ITableColumn> columns, bool supportGetParentRow)
		{
			Columns = columns.AsReadOnly();
			TableName = tableName;
			_commandSet = commandSet;
			SupportsGetParentRow = supportGetParentRow;
		}


        public ITable GetChildTable(ITableRelation relation)
        {
			return GetPreparedTable(relation, false);
        }

        public ITableRow GetParentRow(ITableRelation relation)
        {
            // The wrapper is disposed when the using block ends, after Current has been taken from
            // a single MoveNext.
            using (DbCommandWrapper table = GetPreparedTable(relation, true))
            {
                // Passes this row's flag on before enumerating, so the parent row reports the same
                // capability.
                table.SupportGetParentRow = SupportsGetParentRow;
                using (IEnumerator<ITableRow> enumerator = table.Rows.GetEnumerator())
                {
                    enumerator.MoveNext();
                    return enumerator.Current;
                }
            }
        }

        private DbCommandWrapper GetPreparedTable(ITableRelation relation, bool targetParent)
        {
            // When going to the parent, this row must be on the child side, and the reverse when
            // going to a child. For example, with parent "Customers" and child "Orders", a row of
            // "Orders" may ask for its parent.
            if ((targetParent ? relation.ChildTableName : relation.ParentTableName) != TableName)
                throw new LL_BadDatabaseStructure_Exception("Parent table is not related to current table.");
            if (_commandSet == null)
                throw new LL_BadDatabaseStructure_Exception("To support relations, a command has to be embedded in a DbCommandSetProvider. Use the AddCommand method on an instance of this class.");

            DbCommandWrapper childTable = ((IDataProvider)_commandSet).GetTable(targetParent ? relation.ParentTableName : relation.ChildTableName) as DbCommandWrapper;

            // There are separate caches because one relation yields different SQL in each
            // direction.
            Dictionary<ITableRelation, CachedRelationQuery> cachedQueries = targetParent ? _commandSet.SqlParentQueryMap : _commandSet.SqlChildQueryMap;
            CachedRelationQuery cachedQuery;
            if (!cachedQueries.TryGetValue(relation, out cachedQuery))
            {
                cachedQuery = childTable.BuildSql(relation, targetParent);
                cachedQueries[relation] = cachedQuery;
            }

            // The wrapper gets its own Clone of the cached tokens rather than the cached instance.
            childTable.SqlTokens = cachedQuery.TokenizedSql.Clone();

            IDbCommand dbCommand = childTable.Command;
            dbCommand.CommandText = cachedQuery.CommandText;
            // Parameters already on the command are counted so that the check below counts only
            // the new key parameters.
            int parameterCount = dbCommand.Parameters.Count;

            // Composite keys are tab-separated. "OrderID\tLineNo" binds two values, LLKeyVal0 and
            // LLKeyVal1.
            string[] columnNames = (targetParent ? relation.ChildColumnName : relation.ParentColumnName).Split('\t');
            for (int iKeyCol = 0; iKeyCol < columnNames.Length; iKeyCol++)
            {
                foreach (ITableColumn col in Columns)
                {
                    // Without case sensitivity, both sides are compared in upper-invariant form.
                    if (((_commandSet.CaseSensitive ? col.ColumnName : col.ColumnName.ToUpperInvariant()) == (_commandSet.CaseSensitive ? columnNames[iKeyCol] : columnNames[iKeyCol].ToUpperInvariant())))
                    {
                        IDbDataParameter parameter = dbCommand.CreateParameter();
                        parameter.ParameterName = string.Format("LLKeyVal{0}", iKeyCol);
                        parameter.Value = col.Content;
                        // Special case for ODBC: OdbcParameter.DbType = object would fail!
                        if (dbCommand is System.Data.Odbc.OdbcCommand || dbCommand is System.Data.OleDb.OleDbCommand)
                        {
                            // A DBNull value leaves DbType unset. Otherwise the type comes from
                            // the value's runtime type.
                            if (col.Content != DBNull.Value)
                                parameter.DbType = DbCommandSetDataProviderHelper.DbTypeFromType(col.Content.GetType());
                        }

                        if (dbCommand is System.Data.SqlClient.SqlCommand)
                            DbCommandSetDataProviderHelper.HandleSqlServerUdtParameters(parameter, col.Content);
                        dbCommand.Parameters.Add(parameter);
                        // Only the first matching column is bound for each key name.
                        break;
                    }
                }
                // Exactly one new parameter must exist per key processed so far. With 2
                // pre-existing parameters, after key 0 the count must be 3.
                if (dbCommand.Parameters.Count != iKeyCol + 1 + parameterCount)
                    throw new LL_BadDatabaseStructure_Exception(string.Format("Key column {0} not found in table {1}", columnNames[iKeyCol], TableName));
            }

            return childTable;
        }
    }
}
