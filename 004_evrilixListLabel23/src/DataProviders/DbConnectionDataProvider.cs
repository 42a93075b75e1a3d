using System;
using System.Collections.Generic;
using System.Data;
using System.Diagnostics.CodeAnalysis;
using System.Runtime.Serialization;
using System.Security.Permissions;
using System.Collections.ObjectModel;
using System.ComponentModel;

namespace evrilix.ListLabel23.DataProviders
{
    
	/// <summary>
	/// Abstract base class for <see cref="System.Data.Common.DbConnection">DbConnection</see>
	/// based data providers. This class can share code and configuration settings across multiple
	/// connection types.
	/// </summary>
	[Serializable]  
	public abstract class DbConnectionDataProvider : IDataProvider, ICanHandleUsedIdentifiers, ISerializable, IDisposable, ISupportsLogger
    {
        /// <summary>
        /// Makes Dispose(bool) release resources only once.
        /// </summary>
        private bool disposed;

        /// <summary>
        /// Runtime state is not serialized. After deserialization the inner provider is created
        /// anew and Init runs again on first metadata access.
        /// </summary>
        [NonSerialized]
        private DbCommandSetDataProvider _provider;
        [NonSerialized]
        private IDbConnection _connection;
        [NonSerialized]
        private bool _initialized;

        /// <summary>
        /// Initializes this instance.
        /// </summary>
        protected abstract void Init();

        /// <summary>
        /// Returns if this instance supports filters exprssions in provider query commands, if the used database
        /// supports them.
        /// If this flag is set to <c>false</c> (the default), all filter expressions are evaluated internally.
        /// </summary>
        public abstract bool SupportsAdvancedFiltering
        {
            get;
            set;
        }

        #region ISerializable Members

        /// <summary>
        /// Serializes the instance of <see cref="DbConnectionDataProvider"/>.
        /// </summary>
        /// <param name="info">Data to serialize.</param>
        /// <param name="context">Serialization context.</param>
        [SecurityPermission(SecurityAction.Demand, SerializationFormatter = true)]
        public virtual void GetObjectData(SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
        {
            // This is the format version checked by the deserialization constructor. Version 1 and
            // up carries the first three flags, and 2 and up also carries the last two. Keep both
            // sides in step when adding fields.
            info.AddValue("DbConnectionDataProvider.Version", 2);
            info.AddValue("SupportGetParentRow", SupportGetParentRow);
            info.AddValue("SupportSorting", SupportSorting);
            info.AddValue("MinimalSelect", MinimalSelect);
            info.AddValue("ColumnCaching", ColumnCaching);
            info.AddValue("DisableIdentifierValidation", DisableIdentifierValidation);
        }

        #endregion

        /// <summary>
        /// Tables already passed to the <see cref="DefineTable"/> event, together with their suppression flag.
        /// </summary>
        protected Dictionary<string, bool> PassedTables = new Dictionary<string, bool>();
        /// <summary>
        /// Default constructor for this class.
        /// </summary>
        protected DbConnectionDataProvider()
        {
            // Reading Provider here creates the inner provider during construction. The
            // deserialization constructor chains to this one, so the handler is wired there as
            // well.
            Provider.GetNativeAggregateFunctionName += Provider_GetNativeAggregateFunctionName;
        }

        void Provider_GetNativeAggregateFunctionName(object sender, GetNativeAggregateFunctionNameEventArgs e)
        {
            e.PhysicalName = GetNativeAggregateFunctionName(e.AggregateFunction);
        }

        /// <summary>
        /// Internal only, override in order to provide native SQL function names for DbConnection-based
        /// commands in SQL <c>GROUP BY</c> statements.
        /// </summary>
        /// <param name="function">The <see cref="NativeAggregateFunction"/> to determine the database instance specific
        /// name for.</param>
        /// <returns>Database instance specific SQL function name.</returns>
        /// <remarks><para>This function provides database instance specific
        /// names for inbuilt <see cref="NativeAggregateFunction"/>s that are used to generate
        /// machine readable SQL queries. This is not relevant to usage of
        /// <see cref="DbConnectionDataProvider"/> by UI users such as ListLabel end
        /// users or developers.</para>
        /// <para>See also remarks in the <see cref="NativeAggregateFunction"/>
        /// documentation.</para>
        /// </remarks>
        protected virtual string GetNativeAggregateFunctionName(NativeAggregateFunction function)
        {
            // The enum member name upper-cased with the invariant culture, so the result does not
            // depend on the current culture.
            return function.ToString().ToUpperInvariant();
        }

        /// <summary>
        /// Internal only, protected constructor being used during deserialization.
        /// </summary>
        /// <param name="info">Data to deserialize.</param>
        /// <param name="context">Serialization context.</param>
        [SuppressMessage("Microsoft.Usage", "CA2214:DoNotCallOverridableMethodsInConstructors")]
        protected DbConnectionDataProvider(SerializationInfo info, System.Runtime.Serialization.StreamingContext context)
            : this()
        {
            // GetInt32 throws when the entry is missing, so data without a version cannot be read.
            int version = info.GetInt32("DbConnectionDataProvider.Version");
            // Fields are read by version, so older data leaves later flags at their defaults.
            if (version >= 1)
            {
                SupportGetParentRow = info.GetBoolean("SupportGetParentRow");
                SupportSorting = info.GetBoolean("SupportSorting");
                MinimalSelect = info.GetBoolean("MinimalSelect");

            }
            if (version >= 2)
            {
                ColumnCaching = info.GetBoolean("ColumnCaching");
                DisableIdentifierValidation = info.GetBoolean("DisableIdentifierValidation");
            }
        }

        #region IDisposable Members

        /// <summary>
        /// Releases all used related resources.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            // After an explicit Dispose the finalizer has nothing left to do.
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Internal only.
        /// Finalizer.
        /// </summary>
        ~DbConnectionDataProvider()
        {
            // Passes false so the connection and inner provider are not touched, since they may
            // already have been finalized.
            Dispose(false);
        }

        /// <summary>
        /// Releases resources used by this class.
        /// </summary>
        /// <param name="disposing">true if called from Dispose</param>
        protected virtual void Dispose(bool disposing)
        {
            if (!this.disposed)
            {
                if (disposing)
                {
                    // The connection is null when a subclass never assigned one.
                    if (Connection != null)
                        Connection.Dispose();
                    // _provider is never null here, because the constructor always creates it
                    // through Provider.
                    _provider.Dispose();
                }

                disposed = true;
            }
        }

        #endregion

        /// <summary>
        /// Gets the internally used data provider implementation.
        /// </summary>
        protected DbCommandSetDataProvider Provider
        {
            get
            {
                // Created once. The first access comes from the constructor, so the filter and
                // execute events are hooked exactly once.
                if (_provider == null)
                {
                    _provider = new DbCommandSetDataProvider();
                    // Commands added through this class are owned and disposed by the inner
                    // provider.
                    _provider.DisposeCommand = true;
                    // Events of the inner provider are routed through the virtual On methods to
                    // this class's public events.
                    _provider.TranslateFilterSyntax += OnTranslateFilterSyntax;
                    _provider.ExecuteDbCommand += OnExecuteDbCommand;
                }

                return _provider;
            }
        }

        /// <summary>
        /// Gets the internally used logger.
        /// </summary>
        protected ILlLogger Logger
        {
            get
            {
                return Provider.Logger;
            }
        }

        /// <summary>
        /// Sets the internal logger.
        /// </summary>
        public void SetLogger(ILlLogger logger, bool overrideExisting)
        {
            Provider.SetLogger(logger, overrideExisting);
        }

        /// <summary>
        /// Internal only, adds a data relation.
        /// </summary>
        /// <param name="relationName">Unique relation name.</param>
        /// <param name="parentTableName">Parent table name.</param>
        /// <param name="childTableName">Child table name.</param>
        /// <param name="parentColumnName">Parent column name.</param>
        /// <param name="childColumnName">Child column name.</param>
        /// <param name="parentTableSchema">Parent database schema.</param>
        /// <param name="childTableSchema">Child database schema.</param>
        protected void AddRelation(string relationName, string parentTableName, string childTableName, string parentColumnName, string childColumnName, string parentTableSchema, string childTableSchema)
        {
            Provider.AddRelation(relationName, parentTableName, childTableName,parentColumnName,childColumnName,parentTableSchema,childTableSchema);
        }

        /// <summary>
        /// Internal only, adds a data relation.
        /// </summary>
        /// <param name="relationName">Unique relation name.</param>
        /// <param name="parentTableName">Parent table name.</param>
        /// <param name="childTableName">Child table name.</param>
        /// <param name="parentColumnName">Parent column name.</param>
        /// <param name="childColumnName">Child column name.</param>
        protected void AddRelation(string relationName, string parentTableName, string childTableName, string parentColumnName, string childColumnName)
        {
            AddRelation(relationName, parentTableName, childTableName, parentColumnName, childColumnName, null,null);
        }

        /// <summary>
        /// Internal only, adds a data source <see cref="System.Data.IDbCommand">IDbCommand</see>.
        /// </summary>
        /// <param name="command"><see cref="System.Data.IDbCommand">IDbCommand</see> to add.</param>
        /// <param name="tableName">Unique table name to add the <see cref="System.Data.IDbCommand">IDbCommand</see>
        /// output as.</param>
        /// <param name="identifierDelimiterFormat">Identifier delimiter format for <paramref name="command"/>.</param>
        /// <param name="parameterMarkerFormat">Parameter marker format for <paramref name="command"/>.</param>
        protected void AddCommand(IDbCommand command, string tableName, string identifierDelimiterFormat, string parameterMarkerFormat)
        {
            // AddDbCommand is raised before the command is registered, so handlers see each
            // command before the provider uses it.
            OnAddDbCommand(this, new AddDbCommandEventArgs(command, tableName));
            Provider.AddCommand(command, tableName, identifierDelimiterFormat, parameterMarkerFormat);
        }

        /// <summary>
        /// Internal only, adds a data source <see cref="System.Data.IDbCommand">IDbCommand</see>.
        /// </summary>
        /// <param name="command"><see cref="System.Data.IDbCommand">IDbCommand</see> to add.</param>
        /// <param name="tableName">Unique table name to add the <see cref="System.Data.IDbCommand">IDbCommand</see>
        /// output as.</param>        
        protected void AddCommand(IDbCommand command, string tableName)
        {
            OnAddDbCommand(this, new AddDbCommandEventArgs(command, tableName));
            Provider.AddCommand(command, tableName);
        }


        /// <summary>
        /// Check if a new Datatable should be added to the Report Project
        /// </summary>
        /// <param name="tableName"></param>
        /// <param name="schema"></param>
        /// <returns></returns>
        protected bool SuppressAddTableOrRelation(string tableName, string schema)
        {
            // When no DefineTable handler is attached the result is always false, and every table
            // is kept.
            bool suppressTable = false;
            //if there is no handler attached, the flag should not be set...
            if (DefineTable != null)
            {
                // With schema prefixing on, the name both passed and cached is "schema.table". For
                // example "dbo" and "Orders" give "dbo.Orders".
                if (Provider.PrefixTableNameWithSchema && !string.IsNullOrEmpty(schema))
                    tableName = schema + "." + tableName;

                //Only fire the handler if the table has not already been processed
                if (!PassedTables.TryGetValue(tableName, out suppressTable))
                {
                    DefineTableEventArgs e = new DefineTableEventArgs(tableName, schema);
                    DefineTable(this, e);
                    PassedTables.Add(tableName, e.Suppress);
                    suppressTable = e.Suppress;
                }
            }
            return suppressTable;
        }

        /// <summary>
        /// This event gets fired when a new table/relation is about to be added.
        /// </summary>
        /// <remarks>
        /// This event can be used to manipulate schema information for table and relation names.
        /// It is also possible to block the provider from returning that specific table/relation in the metadata,
        /// if you handle this event and set the event arguments property Suppress to true, that table or relation will not
        /// be returned in the metadata.
        /// </remarks>
        public event EventHandler<DefineTableEventArgs> DefineTable;

        /// <summary>
        /// Occurs when a part of LL filter syntax has to be translated into a native part
        /// that can be understood by the database.
        /// </summary>
        public event EventHandler<TranslateFilterSyntaxEventArgs> TranslateFilterSyntax;

        /// <summary>
        /// Occurs when the provider is executing a <see cref="System.Data.IDbCommand">IDbCommand</see>.
        /// </summary>
        /// <remarks>This event can be used to debug or log the SQL commands issued by this provider.</remarks>
        public event EventHandler<ExecuteDbCommandEventArgs> ExecuteDbCommand;

        /// <summary>
        /// Occurs when an <see cref="System.Data.IDbCommand">IDbCommand</see> has been added.
        /// </summary>
        public event EventHandler<AddDbCommandEventArgs> AddDbCommand;

        /// <summary>
        /// Called when [translate filter syntax].
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="TranslateFilterSyntaxEventArgs"/> instance containing the event data.</param>
        protected virtual void OnTranslateFilterSyntax(object sender, TranslateFilterSyntaxEventArgs e)
        {
            if (TranslateFilterSyntax != null)
            {
                // The sender is this provider, not the inner provider that raised the event.
                TranslateFilterSyntax(this, e);
            }
        }

        /// <summary>
        /// Called when [add db command].
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="AddDbCommandEventArgs"/> instance containing the event data.</param>
        protected virtual void OnAddDbCommand(object sender, AddDbCommandEventArgs e)
        {
            // Unlike the filter event, the received sender is passed through unchanged.
            if (AddDbCommand != null)
                AddDbCommand(sender, e);
        }

        /// <summary>
        /// Called when [execute db command].
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="ExecuteDbCommandEventArgs"/> instance containing the event data.</param>
        protected virtual void OnExecuteDbCommand(object sender, ExecuteDbCommandEventArgs e)
        {
            // The sender is passed through unchanged, so it is the inner provider when that
            // provider raises the event.
            if (ExecuteDbCommand != null)
                ExecuteDbCommand(sender, e);
        }

        /// <summary>
        /// Occurs when provider initialization is completed.
        /// </summary>
        public event DbConnectionDataProviderInitializedHandler InitializationCompleted;

        /// <summary>
        /// Raises the <see cref="InitializationCompleted"/> event.
        /// </summary>
        protected virtual void OnDbConnectionDataProviderInitialized(DbConnectionDataProviderInitializedEventArgs e)
        {
            if (InitializationCompleted != null)
                InitializationCompleted(this, e);
        }

        /// <summary>
        /// Gets or sets the connection attached to this provider, if any, and also the containing
        /// <see cref="System.Data.IDbTransaction">IDbTransaction</see> object, if any.
        /// </summary>
        protected IDbConnection Connection
        {
            get
            {
                return _connection;
            }
            set
            {
                _connection = value;
            }
        }


        /// <summary>
        /// Gets or sets whether this object has been initialized.
        /// </summary>
        protected bool Initialized
        {
            get
            {
                return _initialized;
            }
            set
            {
                _initialized = value;
                // Only assigning true raises InitializationCompleted, and it does so again on
                // every such assignment.
                if (value)
                {
                    OnDbConnectionDataProviderInitialized(new DbConnectionDataProviderInitializedEventArgs(Provider));
                }
            }
        }

        /// <summary>
        /// Determines whether this provider supports row relations.
        /// See <see cref="ITableRow.SupportsGetParentRow">ITableRow.SupportsGetParentRow</see>.
        /// </summary>
        public bool SupportGetParentRow
		{
            get
            {
                // These flags live on the inner provider, which is why GetObjectData writes them
                // out explicitly.
                return Provider.SupportGetParentRow;
            }
            set
            {
                Provider.SupportGetParentRow = value;
            }
		}

		/// <summary>
		/// Determines whether this provider supports sorting inside the provided SQL commands
		/// by adding ascending or descending ORDER BY clauses.
		/// </summary>
		public bool SupportSorting
        {
            get
            {
                return Provider.SupportSorting;
            }
            set
            {
                Provider.SupportSorting = value;
            }
		}

		/// <summary>
		/// Determines whether this provider only provides the minimal list of columns
		/// required by currently attached table rows to the SQL commands.
		/// </summary>
		/// <remarks>In general, ListLabel uses <c>SELECT * FROM ...</c> data provider
		/// source queries but this can cause unnecessary traffic between client and server if
		/// BLOBs are involved, for instance.</remarks>
		public bool MinimalSelect
        {
            get
            {
                return Provider.MinimalSelect;
            }
            set
            {
                Provider.MinimalSelect = value;
            }
		}

		/// <summary>
		/// Determines whether column values should be loaded and cached at row creation time.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool ColumnCaching
        {
            get
            {
                return Provider.ColumnCaching;
            }
            set
            {
                Provider.ColumnCaching = value;
            }
		}

		/// <summary>
		/// Determines whether to disable detection of unsafe SQL identifiers.
		/// </summary>
		/// <remarks>
		/// By default, any SQL identifier, that is potentially unsafe for use in SQL statements,
		/// gets rejected immediately.
		/// If your database system uses potentially unsafe SQL identifiers, you may want to override this behavior
		/// by setting this flag.</remarks>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool DisableIdentifierValidation {
			get {
				return Provider.DisableIdentifierValidation;
			}
			set {
				Provider.DisableIdentifierValidation = value;
			}
		}

		/// <summary>
		/// Determines whether all running non-transactional SQL commands created by this provider should be cancelled
		/// before closing the inner connection. By default, this property is <c>false</c>.
		/// </summary>
		public bool CancelBeforeClose
		{
			get
			{
				// This flag is not written by GetObjectData, so it is not kept across
				// serialization.
				return Provider.CancelBeforeClose;
			}
			set
			{
				Provider.CancelBeforeClose = value;
			}
		}

        #region IDataProvider Members

        /// <summary>
        /// Gets whether the underlying provider supports any base table.
        /// </summary>
        public bool SupportsAnyBaseTable
        {
            get 
            {
                // Init runs lazily on first metadata access. Init must set Initialized itself,
                // otherwise it runs again on every call.
                if (!Initialized)
                    Init();
                return ((IDataProvider)Provider).SupportsAnyBaseTable;
            }
        }

        /// <summary>
        /// Gets the tables that have been added to this instance via
        /// <see cref="DbConnectionDataProvider.AddCommand(IDbCommand,string)">AddCommand</see>
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ReadOnlyCollection<ITable> Tables
        {
            get 
            {
                if (!Initialized)
                    Init();
                return ((IDataProvider)Provider).Tables; 
            }
        }

        /// <summary>
        /// Gets all relations that have been added to this instance via
        /// <see cref="DbConnectionDataProvider.AddRelation(string,string,string,string,string)">AddRelation</see>.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ReadOnlyCollection<ITableRelation> Relations
        {
            get 
            {
                if (!Initialized)
                    Init();
                return ((IDataProvider)Provider).Relations; 
            }
        }

        /// <summary>
        /// Gets a particular table by name.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ITable GetTable(string tableName)
        {
            if (!Initialized)
                Init();
            return ((IDataProvider)Provider).GetTable(tableName);
        }

        /// <summary>
        /// Gets a particular relation by name.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public ITableRelation GetRelation(string relationName)
        {
            if (!Initialized)
                Init();
            return ((IDataProvider)Provider).GetRelation(relationName);
        }

        /// <summary>
        /// Set to optimize data retrieval in the table and field collections.
        /// </summary>
        /// <param name="identifiers">List of table and/or field names used in the current report context.</param>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void SetUsedIdentifiers(ReadOnlyCollection<string> identifiers)
        {
            ((ICanHandleUsedIdentifiers)Provider).SetUsedIdentifiers(identifiers);
        }

        #endregion
    }
}
