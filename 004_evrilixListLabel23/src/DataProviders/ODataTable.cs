/*
 * Exposes one OData entity set as a report table. It turns the reporting engine's sort, filter,
 * used-column and relation calls into OData query URLs, fetches JSON over HTTP and turns each
 * returned entity into an ODataTableRow. Calls such as ApplySort, ApplyAdvancedFilter,
 * SetUsedIdentifiers, ApplyFilter/SetTablePath and SetOption only store text in fields; nothing is
 * sent until Rows or SchemaRow reaches GetRows. GetRows follows nextLink paging, wraps over-long
 * URLs in a $batch POST and shares results through the provider's caches: QueryCache for plain
 * tables, RelationalCache for child rows. Child rows come from one expanded prefetch query and are
 * grouped by parent key.
 */
namespace evrilix.ListLabel23.DataProviders
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Globalization;
    using System.IO;
    using System.Net;
    using System.Text;
    using System.Text.RegularExpressions;
    using evrilix.ListLabel23;
    using LitJson;

    /// <summary>
    /// The interfaces cover row access (ITable), the list of columns actually used by the layout
    /// (ICanHandleUsedIdentifiers), translation of filter expressions into OData $filter text
    /// (IAdvancedFiltering) and the distinct option (ISupportTableOptions).
    /// </summary>
    [TableSetUsedIdentifierDelayedMode]
    [SchemaRowUsageMode(SchemaRowUsageMode.Design | SchemaRowUsageMode.Print)]
    [System.Diagnostics.DebuggerDisplay("TableName: {TableName}; Count: {Count}")]
    internal class ODataTable : ITable, ICanHandleUsedIdentifiers, IAdvancedFiltering, ISupportTableOptions
    {
        /// <summary>
        /// Matches JSON text that starts with "[{" and ends with "}]" and captures what lies
        /// between; Replace with "$1" strips that outer pair. Example: [{"a":1},{"a":2}] becomes
        /// "a":1},{"a":2, because the lazy group is still forced to reach the anchored "}]". Text
        /// that does not start with "[{", such as a plain object {"x":1}, does not match and is
        /// returned unchanged.
        /// </summary>
        private Regex _jsonComplexDataExtractor = new Regex(@"^\[\{(.+?)\}\]$");
        /// <summary>
        /// ApplyFilter sets this to true when a relation filter is active and back to false when
        /// the filter is empty. While it is true, GetRows fetches real rows instead of returning
        /// the placeholder row for tables that can only be reached through a parent.
        /// </summary>
        private bool _ignoreTablesWithParentCheck = false;

        /// <summary>
        /// Outer key into the provider's RelationalCache. It joins the relation name, '|', then the
        /// filter, sort and select texts with no separators between those three. Example: relation
        /// "Customers2Orders", no filter, sort "OrderDate asc", select "OrderID" gives
        /// "Customers2Orders|OrderDate ascOrderID". BuildPathForVirtualTable depends on the part
        /// before the first '|' being the relation name. Reading it requires _usedRelation to be
        /// non-null.
        /// </summary>
        private string CacheChecksum
        {
            get
            {
                // The key is built once and reused. After the relation, filter, sort or
                // identifiers change, ResetCacheChecksum must be called; otherwise a later read
                // returns the old key and can hit rows cached for different settings.
                if (this._cacheChecksum == null)
                {
                    this._cacheChecksum = this._usedRelation.RelationName + "|" + this._whereFilterAdvanced + this._sortOrderDescription + this._selectIdentifiers;
                }

                return this._cacheChecksum;
            }
        }

        private bool _disposed = false;
        /// <summary>
        /// Set only through SetOption. When true, BuildQueryString adds $apply=groupby over the
        /// used identifiers, and a server error about $apply triggers one retry in GetRows.
        /// </summary>
        private bool _queryIsDistinct;
        /// <summary>
        /// OData $orderby text as produced by ApplySort, e.g. "ProductName asc,Positions/UnitPrice
        /// desc"; null means no ordering.
        /// </summary>
        private string _sortOrderDescription;
        private string _selectIdentifiers;
        /// <summary>
        /// Resource path appended to the provider Url, either the entity set itself or a key path
        /// such as Customers('ALFKI')/Orders.
        /// </summary>
        private string _tablePath;
        /// <summary>
        /// OData $filter text stored by ApplyAdvancedFilter. It is put into the URL as given, so it
        /// must already be OData syntax, as produced by TranslateFilterSyntax.
        /// </summary>
        private string _whereFilterAdvanced;
        /// <summary>
        /// $expand value from SetUsedIdentifiers: comma-separated slash paths for V3, or
        /// SelectExpandNode text for V4.
        /// </summary>
        private string _toExpand;
        /// <summary>
        /// The parent's key values joined with tabs, e.g. "10248" or "1\t2". It is the inner key of
        /// the RelationalCache entry, and FillCacheForRelation builds its keys in the same format
        /// so the two match.
        /// </summary>
        private string _entityValue;
        private string _cacheChecksum;
        /// <summary>
        /// Comma-joined identifier list from the last non-empty SetUsedIdentifiers call. A repeat
        /// call with the same list returns early and keeps the computed $select and $expand.
        /// </summary>
        private string _rawUsedIdentifiers;

        private ODataDataProvider _provider;
        private TypeDescription _typeDescription;
        private ITableRelation _usedRelation;
        private List<string> _usedIdentifiers;
        /// <summary>
        /// One client per table, created in the constructor and released by Dispose. GetRows clears
        /// and resets its headers before every request.
        /// </summary>
        private TimeoutWebClient _webClient;
        /// <summary>
        /// SchemaRow cache key of the form "TableName|id1,id2", so one table used with different
        /// column sets gets separate cached schema rows.
        /// </summary>
        private string _joinedUsedIdentifiers;

        public bool SupportsCount => true;

        public bool SupportsSorting => true;

        public bool SupportsAdvancedSorting => true;

        public bool SupportsFiltering => true;

        public string TableName { get; private set; }

        /// <summary>
        /// Looks in the provider's SchemaRowCache first under "TableName|*", then under the
        /// used-identifier key. On a miss it builds a schema row and stores it under the
        /// used-identifier key, or under "TableName|*" when no identifiers were set. The "|*" entry
        /// is checked first, so once it exists it is returned even after identifiers are set later.
        /// </summary>
        public ITableRow SchemaRow
        {
            get
            {
                // result
                ITableRow schemaRowResult = null;

                // Try to get the schemaRow from the schemaRowCache. Ignore value of _IDENTIFIERUSED as _joinedUsedIdentifiers takes that into account
                string simpleCacheKey = this.TableName + "|*";
                if (this._provider.SchemaRowCache.TryGetValue(simpleCacheKey, out schemaRowResult))
                {
                    return schemaRowResult;
                }

                // Try to find a schemaRow if an identifierUsed has been set
                if (this._joinedUsedIdentifiers != null && this._provider.SchemaRowCache.TryGetValue(this._joinedUsedIdentifiers, out schemaRowResult))
                {
                    return schemaRowResult;
                }

                // When the designer should show real values and the table is not reachable only
                // through a parent, GetRows(true) fetches one record (BuildQueryString adds
                // $top=1) and that row becomes the schema row. Otherwise the schema row is an
                // empty ODataTableRow created with null values and null columns.
                if (this._provider.RetrieveRealValuesForDesigner && !this._provider.IsTableWithParent(this.TableName))
                {
                    // create row and return it
                    List<ITableRow> rows = this.GetRows(true);
                    // An empty result set falls back to the same empty row used in the else
                    // branch.
                    schemaRowResult = rows.Count > 0 ? rows[0] : new ODataTableRow(this.TableName, this._provider, null, null);
                }
                else
                {
                    // create row and return it
                    schemaRowResult = new ODataTableRow(this.TableName, this._provider, null, null);
                }

                // Add schemaRow to cache. Use this._joinedUsedIdentifiers as key if an identifierUsed has been set
                this._provider.SchemaRowCache.Add(this._joinedUsedIdentifiers == null ? simpleCacheKey : this._joinedUsedIdentifiers, schemaRowResult);

                return schemaRowResult;
            }
        }

        /// <summary>
        /// Starts at -2 in the constructor, which marks that no response has been processed yet.
        /// GetRows raises it to 0 on the first response and AddRow adds one for each row it builds.
        /// In a prefetch this includes child rows for every parent, so it can exceed the number of
        /// rows returned for one parent.
        /// </summary>
        public int Count { get; private set; }

        private ILlLogger Logger
        {
            get { return this._provider.Logger; }
        }

        /// <summary>
        /// Falls back to the provider's type description when none is passed in. It then points the
        /// path at the table's own entity set through SetTablePath(null, null).
        /// </summary>
        public ODataTable(string tableName, ODataDataProvider provider, TypeDescription typeDescription)
        {
            this._provider = provider;
            this.TableName = tableName;
            this._webClient = new TimeoutWebClient(this._provider.ConnectionTimeout);
            // Requests gzip-compressed responses; GetRows sets this header again after every
            // Headers.Clear.
            this._webClient.Headers[HttpRequestHeader.AcceptEncoding] = "gzip";
            this._webClient.Credentials = this._provider.NetworkCredential;
            this._typeDescription = typeDescription ?? this._provider.GetTypeDescription(this.TableName);
            this.SetTablePath(null, null);
            this.Count = -2;
            this.Logger.Debug(LogCategory.DataProvider, "TableName: {0}", TableName);
        }

        /// <summary>
        /// A null relation resets the table to its own entity set: TablePath from the type
        /// description, otherwise the table name. It also clears the relation state, so GetRows
        /// takes the plain-table branch. A non-null relation stores the relation and the tab-joined
        /// key values, e.g. {"1","2"} becomes "1\t2", which sends GetRows down the prefetch and
        /// RelationalCache branch. _tablePath is not changed in that case.
        /// </summary>
        public void SetTablePath(ITableRelation entityRelation, string[] entityValues)
        {
            if (entityRelation == null)
            {
                this._tablePath = this._typeDescription.TablePath ?? this.TableName;
                this._usedRelation = null;
                this._entityValue = null;
            }
            else
            {
                // Path
                this._entityValue = string.Join("\t", entityValues);
                this._usedRelation = entityRelation;
                this.Logger.Debug(LogCategory.DataProvider, "TablePath: {0}", this._tablePath);
            }
        }

        /// <summary>
        /// Forces CacheChecksum to be rebuilt from the current relation, filter, sort and select
        /// texts on its next read.
        /// </summary>
        public void ResetCacheChecksum()
        {
            this._cacheChecksum = null;
        }

        /// <summary>
        /// Clears sort, filter and distinct only. Used identifiers, path, relation and the cached
        /// checksum keep their values.
        /// </summary>
        public void ResetTableParams()
        {
            this._sortOrderDescription = null;
            this._whereFilterAdvanced = null;
            this._queryIsDistinct = false;
        }

        /// <summary>
        /// Converts the engine's sort list into OData $orderby text. Keywords become lower case,
        /// tabs become commas and dots in navigation paths become slashes. Example: "ProductName
        /// ASC\tPositions.UnitPrice DESC" becomes "ProductName asc,Positions/UnitPrice desc". An
        /// empty or null description removes the ordering.
        /// </summary>
        public void ApplySort(string sortDescription)
        {
            // string to sort in: ProductName ASC\tCustomerName ASC\tPositions.UnitPrice ASC
            this.Logger.Debug(LogCategory.DataProvider, "ApplySort in: {0}", sortDescription);

            if (string.IsNullOrEmpty(sortDescription))
            {
                this._sortOrderDescription = null;
            }
            else
            {
                // Sort must be done with lower case keywords: asc, desc
                this._sortOrderDescription = sortDescription.Replace(" DESC", " desc").Replace(" ASC", " asc")
                    .Replace("\t", ",").Replace('.', '/');
            }

            this.Logger.Debug(LogCategory.DataProvider, "ApplySort out: {0}", this._sortOrderDescription);
        }

        /// <summary>
        /// Expects "RelationName=value" with several key values separated by tabs, e.g.
        /// "Customers2Orders=ALFKI". It splits on '=', resolves the relation and builds a key path
        /// such as Customers('ALFKI')/Orders into _tablePath. When the parent is itself a child
        /// table, ancestor segments are placed in front. The path lasts for one fetch only, because
        /// GetRows resets it in its finally block.
        /// </summary>
        public void ApplyFilter(string filter)
        {
            this.Logger.Debug(LogCategory.DataProvider, "ApplyFilter in: {0}", filter);

            // string to filter by: Id = 39\tDate = 2009-04-21T08:54:35:23
            if (string.IsNullOrEmpty(filter))
            {
                // An empty filter restores the table's own entity set path and re-enables the
                // placeholder row for child-only tables.
                this._ignoreTablesWithParentCheck = false;
                this.SetTablePath(null, null);
                return;
            }

            this._ignoreTablesWithParentCheck = true;
            string[] splitByTable = filter.Split('=');
            ITableRelation entityRelation = ((IDataProvider)this._provider).GetRelation(splitByTable[0]);
            string[] entityValues = splitByTable[1].Split('\t');

            // Handle virtual tables
            List<KeyValuePair<ITableRelation, string>> pathItems = new List<KeyValuePair<ITableRelation, string>>();
            // Finds the chain of ancestor relations and keys from rows already held in
            // RelationalCache; pathItems stays empty when the parent has no parent of its own.
            this.BuildPathForVirtualTable(entityRelation, entityValues, pathItems);
            string virtualPath = string.Empty;

            if (pathItems.Count > 0)
            {
                foreach (KeyValuePair<ITableRelation, string> item in pathItems)
                {
                    // Ancestor segments are built without the child name, so each one ends in
                    // "Entity(key)/". Example: "Customers('ALFKI')/" followed by the final
                    // "Orders(10248)/Order_Details".
                    virtualPath += this.GetFilteredPath(item.Key, item.Value.Split('\t'), true);
                }
            }

            // The direct relation contributes the last segment and includes the child set name.
            this._tablePath = virtualPath + this.GetFilteredPath(entityRelation, entityValues, false);
        }

        /// <summary>
        /// Builds one "ParentSet(key)/Child" segment. Each key value is first converted for its
        /// column type using the parent's schema row, and the entityValues array is overwritten in
        /// place. keyColumnNames must have at least as many entries as there are values. With
        /// skipAppendingChild the segment ends right after the slash.
        /// </summary>
        private string GetFilteredPath(ITableRelation entityRelation, string[] entityValues, bool skipAppendingChild)
        {
            string[] keyColumnNames = this._provider.GetTypeDescription(entityRelation.ParentTableName).PrimaryKey.Split('\t');
            for (int i = 0; i < entityValues.Length; i++)
            {
                entityValues[i] = ODataHelpers.ModifyFilterValueForType(this._provider.GetTable(entityRelation.ParentTableName, false).SchemaRow, entityValues[i], keyColumnNames[i]);
            }

            // The URL segment is the parent's TablePath when one is defined, otherwise the parent
            // table name.
            string firstEntitySet = this._provider.GetTypeDescription(entityRelation.ParentTableName).TablePath ?? entityRelation.ParentTableName;

            // Check if this is the singleton, which is different in the path, e.g. Customers1OrderList(CustomerID='ALFKI')/Orders
            if (this._provider.IsSingleton(entityRelation.ParentTableName))
            {
                // A singleton has no key segment: the path is "Me/Orders", or "Me/" when the child
                // is skipped.
                return firstEntitySet + "/" + (skipAppendingChild ? "" : entityRelation.ChildTableName);
            }

            string entityIdentifierString;
            // One key column gives the bare value, Customers('ALFKI'). Several give name=value
            // pairs, Orders(id1=1,id2=2), with names matched to values by position.
            if (keyColumnNames.Length == 1)
            {
                // Customers('ALFKI')/Orders
                entityIdentifierString = entityValues[0];
            }
            else
            {
                for (int i = 0; i < entityValues.Length; i++)
                {
                    entityValues[i] = keyColumnNames[i] + "=" + entityValues[i];
                }

                // Orders(id1=1,id2=2)/Details?$format=application/json;odata.metadata=full
                entityIdentifierString = string.Join(",", entityValues);
            }

            return firstEntitySet + "(" + entityIdentifierString + ")/" + (skipAppendingChild ? "" : entityRelation.ChildTableName);
        }

        /// <summary>
        /// Handles relations whose parent table can itself only be reached through a parent. It
        /// searches RelationalCache entries whose relation has that parent as its child table, for
        /// a cached row whose primary key equals the given values. On a match it inserts (ancestor
        /// relation, ancestor key) at the front of pathItems and recurses, so the list ends up
        /// ordered root first. It finds nothing unless an earlier prefetch already put the parent
        /// rows in the cache.
        /// </summary>
        private void BuildPathForVirtualTable(ITableRelation relation, string[] values, List<KeyValuePair<ITableRelation, string>> pathItems)
        {
            if (this._provider.IsTableWithParent(relation.ParentTableName))
            {
                string[] pkColumnNames = null;
                string pkColumnName = this._provider.GetTypeDescription(relation.ParentTableName).PrimaryKey;

                // With a single value the whole PrimaryKey string is compared as one column name.
                // With several, it is split on tabs and matched to the values by position.
                if (values.Length > 1)
                {
                    pkColumnNames = pkColumnName.Split('\t');
                }

                foreach (KeyValuePair<string, Dictionary<string, List<ITableRow>>> cacheItem in this._provider.RelationalCache)
                {
                    // Cache keys begin with the relation name followed by '|', which is the format
                    // CacheChecksum builds.
                    ITableRelation itemRelation = ((IDataProvider)this._provider).GetRelation(cacheItem.Key.Split('|')[0]);
                    bool found = false;
                    if (itemRelation.ChildTableName == relation.ParentTableName)
                    {
                        foreach (KeyValuePair<string, List<ITableRow>> item in cacheItem.Value)
                        {
                            foreach (ODataTableRow row in item.Value)
                            {
                                if (pkColumnNames == null)
                                {
                                    if (row[pkColumnName].Content.ToString() == values[0])
                                    {
                                        found = true;
                                    }
                                }
                                else
                                {
                                    // A row matches only if every key column equals its value. The
                                    // loop stops at the first mismatch and sets found only after
                                    // the last column also matches.
                                    for (int i = 0; i < pkColumnNames.Length; i++)
                                    {
                                        if (row[pkColumnNames[i]].Content.ToString() != values[i])
                                        {
                                            break;
                                        }
                                        else if (i == pkColumnNames.Length - 1)
                                        {
                                            found = true;
                                            break;
                                        }
                                    }
                                }

                                if (found)
                                {
                                    // item.Key is the ancestor's own key, tab-joined in the format
                                    // FillCacheForRelation uses, so it can be split again to go
                                    // one level higher.
                                    pathItems.Insert(0, new KeyValuePair<ITableRelation, string>(itemRelation, item.Key));
                                    if (this._provider.IsTableWithParent(itemRelation.ParentTableName))
                                    {
                                        this.BuildPathForVirtualTable(itemRelation, item.Key.Split(new char[1] { '\t' }, StringSplitOptions.RemoveEmptyEntries), pathItems);
                                    }

                                    // Only the first matching row is used at each level.
                                    return;
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Receives the columns the layout actually uses. Relation names in the list are replaced
        /// by the primary key columns of the relation's parent table, which the child relation
        /// needs. Plain columns and top-level complex properties go to $select, navigation paths go
        /// to $expand. Example: OrderID, Address.City (Address complex) and Customer.CompanyName
        /// give select "OrderID,Address". The expand part is "Customer" for V3, with
        /// "Customer/CompanyName" added to the select, or SelectExpandNode text for V4.
        /// </summary>
        public void SetUsedIdentifiers(ReadOnlyCollection<string> identifiers)
        {
            if (identifiers.Count == 0)
            {
                this._toExpand = this._selectIdentifiers = null;
                this._usedIdentifiers = null;
                this._rawUsedIdentifiers = null;
                return;
            }

            // Prepare _joinedUsedIdentifiers which is used in the SchemaRow Caching mechanism
            this._joinedUsedIdentifiers = this.TableName + "|" + String.Join(",", identifiers.ToArrayVersionIndependent());

            // Compared with the previous call so that a repeat with the same list skips the
            // rebuild. The schema row key above has already been updated at this point.
            string rawIdentifiers = ODataHelpers.ListToSeparatedString(",", identifiers);
            if (rawIdentifiers == this._rawUsedIdentifiers)
            {
                return;
            }

            this._rawUsedIdentifiers = rawIdentifiers;

            // Deal with navigation properties
            this._usedIdentifiers = new List<string>(identifiers);
            // RemoveAt followed by i-- keeps the index on the element that moved into position i,
            // so no identifier is skipped.
            for (int i = 0; i < this._usedIdentifiers.Count; i++)
            {
                ITableRelation relation = ((IDataProvider)this._provider).GetRelation(this._usedIdentifiers[i]);
                if (relation != null)
                {
                    string[] keyColumns = this._provider.GetTypeDescription(relation.ParentTableName).PrimaryKey.Split('\t');
                    this._usedIdentifiers.RemoveAt(i);
                    i--;
                    foreach (string keyColumn in keyColumns)
                    {
                        // Key columns already in the list, or added by an earlier relation, are
                        // added only once.
                        if (!this._usedIdentifiers.Contains(keyColumn))
                        {
                            this._usedIdentifiers.Add(keyColumn);
                        }
                    }
                }
            }

            List<string> toExpland = new List<string>(identifiers.Count);
            List<string> toSelect = new List<string>();

            // Handle complex property usage
            foreach (string identifier in _usedIdentifiers)
            {
                // Dont add StreamColumnName to $select. It is marked by attibute.
                if (identifier == this._typeDescription.HasStreamColumnName)
                {
                    // The column named by HasStreamColumnName is left out of $select; its content
                    // is read through a media link in FillStreamColumns.
                    continue;
                }

                // Undotted names are plain properties of this entity and go straight into $select.
                if (!identifier.Contains("."))
                {
                    toSelect.Add(identifier);
                    continue;
                }

                string[] navParts = identifier.Split('.');
                // Walks the dotted parts and stops at the first one that is a complex type. If
                // that is the first part, e.g. "Address.City", the complex property "Address" is
                // selected. If it is deeper, e.g. "Customer.Address.City", the prefix
                // "Customer.Address" is expanded. Duplicates end the walk without being added
                // again.
                for (int i = 0; i < navParts.Length; i++)
                {
                    if (_provider.IsComplexType(navParts[i]))
                    {
                        string parentComplex = string.Join(".", navParts, 0, i + 1);
                        if (!parentComplex.Contains("."))
                        {
                            if (toSelect.Contains(parentComplex))
                            {
                                // already contains
                                break;
                            }
                            toSelect.Add(parentComplex);
                        }
                        else
                        {
                            if (toExpland.Contains(parentComplex))
                            {
                                // already contains
                                break;
                            }
                            toExpland.Add(parentComplex);
                        }

                        break;
                    }
                    // Reached only when no part was a complex type, so the whole dotted name is
                    // treated as a navigation path to expand.
                    if (i == (navParts.Length - 1))
                    {
                        // dotnet navigation property
                        toExpland.Add(identifier);
                    }
                }
            }

            // Fix $expand and $select problems for V3. $select does not support navigation properties, only complex properties. Use $expand for all navigation.
            if (this._provider.OdataVersion < 4)
            {
                // V3 cannot put navigation paths into $select as V4 does. Each path therefore
                // expands its parent segments and selects the full slash path. Example:
                // "Order.Customer.Name" adds expand "Order/Customer" and select
                // "Order/Customer/Name"; repeated expand paths are kept once.
                List<string> toExpandV3 = new List<string>();
                foreach (string identifier in toExpland)
                {
                    string[] parts = identifier.Split('.');
                    string expand = string.Join("/", parts, 0, parts.Length - 1);
                    if (!toExpandV3.Contains(expand))
                    {
                        toExpandV3.Add(expand);
                    }

                    toSelect.Add(string.Join("/", parts));
                }

                this._toExpand = ODataHelpers.ListToSeparatedString(",", toExpandV3);
            }
            else
            {
                if (toExpland.Count > 0)
                {
                    // For V4, SelectExpandNode gathers the dotted paths into nested expand text,
                    // and its ToString result becomes the $expand value. _toExpand is assigned
                    // only when there is at least one path.
                    SelectExpandNode node = new SelectExpandNode(this._provider);
                    foreach (string identifier in toExpland)
                    {
                        node.AddItem(identifier);
                    }

                    this._toExpand = node.ToString();
                }
            }

            this._selectIdentifiers = ODataHelpers.ListToSeparatedString(",", toSelect);

            this.Logger.Debug(LogCategory.DataProvider, "SetUsedIdentifiers: {0}, Expand: {1}", this._selectIdentifiers, this._toExpand);
        }

        /// <summary>
        /// Each read of Rows calls GetRows again. That may return a cached list or send new
        /// requests, and it resets the table path afterwards.
        /// </summary>
        public IEnumerable<ITableRow> Rows
        {
            get
            {
                return GetRows(false);
            }
        }

        /// <summary>
        /// Returns a placeholder row for child-only tables when no usable parent path exists.
        /// Otherwise it builds the first query, answers from QueryCache or RelationalCache when
        /// possible, then fetches pages until no nextLink remains. Plain tables collect rows
        /// directly and store them under the first-page URL. Related tables fill RelationalCache
        /// for all parents at once and return the list for the current parent key.
        /// getOnlyFirstRecord limits the query to one record and skips the placeholder check.
        /// </summary>
        private List<ITableRow> GetRows(bool getOnlyFirstRecord)
        {
            List<ITableRow> rows = new List<ITableRow>();
            // Column name to EDM type name map, narrowed to the used identifiers. It drives both
            // value conversion and stream detection.
            Dictionary<string, string> columns = this._provider.GetTableColumns(this.TableName, this._usedIdentifiers);
            List<KeyValuePair<ITableRelation, string>> pathItems = null;
            if (this._usedRelation != null)
            {
                // Handle virtual tables
                pathItems = new List<KeyValuePair<ITableRelation, string>>();
                // Ancestor chain for a multi-level relation; an empty list means the parent is
                // reached directly.
                this.BuildPathForVirtualTable(this._usedRelation, this._entityValue.Split('\t'), pathItems);
            }

            // Non-null when the table has navigation parents. It selects the placeholder text and,
            // when no relation is set, triggers the placeholder row.
            string uploadLink = this._provider.GetNavigationParentTablesType(this.TableName);

            // show a link instead of nothing for tables that are childs of other tables
            // if we are getting content for the table we ignore the following rules
            // display dummy link if table has a navigation to a parent no matter if multi level or not (pathItems.Count = 0) and usedRelation = null
            // display dummy link if we get content for the table and pathItems.Count = 0 and usedRelation != null and there is a parent in usedRelation.ParentTableName
            if (!this._ignoreTablesWithParentCheck && !getOnlyFirstRecord)
            {
                // Instead of querying, returns a single row in two cases: a child-only table is
                // read without a parent, or the relation's parent is itself a child table and no
                // cached ancestor was found. String columns among the used identifiers get text
                // naming the possible parent tables ("-" when uploadLink is null) and other used
                // columns get null.
                if ((uploadLink != null && this._usedRelation == null)
                || (this._usedRelation != null && pathItems.Count == 0 && this._provider.GetNavigationParentTablesType(this._usedRelation.ParentTableName) != null))
                {
                    Dictionary<string, object> values = new Dictionary<string, object>();
                    if (this._usedIdentifiers != null)
                    {
                        // for 2012 we need to fill all fields or other may have the value of this.
                        foreach (ODataTableColumn column in this.SchemaRow.Columns)
                        {
                            // Reading SchemaRow here may itself go through the schema row cache or
                            // call GetRows(true).
                            if (this._usedIdentifiers.Contains(column.ColumnName))
                            {
                                if (column.DataType == typeof(string))
                                {
                                    values.Add(column.ColumnName, uploadLink == null ? "-" : this._provider.GetPossibleParentTablesText(this.TableName));
                                }
                                else
                                {
                                    values.Add(column.ColumnName, null);
                                }
                            }
                        }
                    }

                    rows.Add(new ODataTableRow(this.TableName, this._provider, values, columns));
                    return rows;
                }
            }

            // The finally block resets the path to the table's own entity set, so a key path set
            // by ApplyFilter applies to exactly one fetch, including when the request throws.
            try
            {
                string requestUrl = null;
                // Null when no column is Edm.Stream. A non-null list switches every query to full
                // metadata, so the media link annotations that FillStreamColumns reads come back.
                List<string> streamColumns = this.GetStreamColumns(columns);
                // OData V3 names the paging link "odata.nextLink" and V4 "@odata.nextLink".
                string nextLinkToken = this._provider.OdataVersion < 4 ? "odata.nextLink" : "@odata.nextLink";
                // Remains empty in the relational branch, which returns before the QueryCache
                // write.
                string cacheQuery = string.Empty;

                do
                {
                    // A relative nextLink is made absolute by putting the provider Url in front.
                    if (requestUrl != null && !requestUrl.StartsWith(this._provider.Url))
                    {
                        requestUrl = this._provider.Url + requestUrl;
                    }

                    string query = requestUrl;
                    if (requestUrl == null)
                    {
                        if (this._usedRelation == null)
                        {
                            // Plain tables are looked up in QueryCache by the full first-page URL,
                            // and a hit returns the stored list itself.
                            query = this.BuildQueryString(streamColumns != null, false, getOnlyFirstRecord, false, false);

                            // check cache
                            List<ITableRow> cachedRows;
                            if (this._provider.QueryCache.TryGetValue(query, out cachedRows))
                            {
                                return cachedRows;
                            }

                            // add new cache entry
                            cacheQuery = query;
                        }
                        else
                        {
                            // check cache
                            Dictionary<string, List<ITableRow>> cachedRows;
                            // A hit returns this parent's list through the dictionary indexer,
                            // which throws KeyNotFoundException when the earlier prefetch held no
                            // entry for this parent key.
                            if (this._provider.RelationalCache.TryGetValue(this.CacheChecksum, out cachedRows))
                            {
                                return cachedRows[this._entityValue];
                            }

                            // A direct parent needs one query on the parent set with the children
                            // expanded; a deeper chain starts at the root and nests one expand per
                            // level.
                            if (pathItems.Count == 0)
                            {
                                query = this.BuildPrefetchQuery(streamColumns != null);
                            }
                            else
                            {
                                query = this.BuildPrefetchQueryMultiLevel(streamColumns != null, pathItems);
                            }
                        }
                    }

                    this.Logger.Debug(LogCategory.DataProvider, "Query: {0}", query);

                    string retString;
                    try
                    {
                        // Clearing removes a multipart Content-Type left from an earlier batch
                        // request, so it cannot reach a later GET; gzip is then requested again.
                        this._webClient.Headers.Clear();
                        this._webClient.Headers[HttpRequestHeader.AcceptEncoding] = "gzip";

                        // URLs over 2000 characters are sent as a single GET inside a multipart
                        // $batch POST to Url + "$batch". The server part is removed from the inner
                        // request line because it is already in the POST URL.
                        if (query.Length > 2000)
                        {
                            //// replace server url in query, because server is set in request as well
                            query = query.Replace(this._provider.Url, string.Empty);

                            // Query to long to be a get request
                            this._webClient.Headers[HttpRequestHeader.ContentType] = @"multipart/mixed;boundary=batch";
                            string content = @"--batch" + "\r\n" + @"Content-Type:application/http" + "\r\n" + @"Content-Transfer-Encoding:binary" + "\r\n" + "\r\n" + @"GET {0} HTTP/1.1" + "\r\n\r\n--batch";
                            content = string.Format(content, query);

                            retString = this._webClient.UploadString(this._provider.Url + "$batch", content);

                            //// strip response from batch stuff
                            int dataStartsAt = retString.IndexOf('{');
                            // The batch reply wraps the JSON in multipart text, so the body is cut
                            // from the first '{' to the last '}'. Example:
                            // "--batch…{\"value\":[…]}\r\n--batch--" leaves only the JSON object.
                            int dataEndsAt = retString.LastIndexOf('}');
                            retString = retString.Substring(dataStartsAt, dataEndsAt - dataStartsAt + 1);
                        }
                        else
                        {
                            retString = this._webClient.DownloadString(query);
                        }
                    }
                    catch (Exception e)
                    {
                        // Can we deal with the exception?
                        if (e is WebException && ((WebException)e).Response != null)
                        {
                            // The error body is read and logged, then parsed as JSON to look for
                            // the V3 error shape odata.error.message.value.
                            string response = string.Empty;
                            // Response is null for WebExceptions without an HTTP reply, such as
                            // timeouts; those are only logged and rethrown below.
                            using (Stream esponseStream = ((WebException)e).Response.GetResponseStream())
                            {
                                using (StreamReader streamReader = new StreamReader(esponseStream))
                                {
                                    response = streamReader.ReadToEnd();
                                    this.Logger.Error(LogCategory.DataProvider, response);

                                    // Stop BISOnV3 from using $apply by failing and trying once more with classic query
                                    JsonData jsdata = JsonMapper.ToObject(response);
                                    if (jsdata.ContainsKey("odata.error")
                                      && jsdata["odata.error"].ContainsKey("message")
                                      && jsdata["odata.error"]["message"].ContainsKey("value"))
                                    {
                                        response = jsdata["odata.error"]["message"]["value"].ToString();
                                        // A server message mentioning $apply adds NoApply to the
                                        // provider options, so every later BuildQueryString leaves
                                        // $apply out. A distinct query is then retried once
                                        // through a recursive call, which cannot loop because its
                                        // URL no longer contains $apply. Any other failure is
                                        // logged and rethrown.
                                        if (response.Contains("$apply"))
                                        {
                                            this._provider.Options.Add(ODataOptions.NoApply);
                                            if (this._queryIsDistinct)
                                            {
                                                return this.GetRows(getOnlyFirstRecord);
                                            }
                                        }
                                    }
                                }
                            }
                        }

                        LoggingHelper.LogExceptionDetails(e, this.Logger);
                        throw;
                    }

                    JsonData jsonResult = JsonMapper.ToObject(retString);
                    requestUrl = jsonResult.ContainsKey(nextLinkToken) ? jsonResult[nextLinkToken].ToString() : null;
                    // Server paging links may omit $format; it is appended so later pages keep the
                    // same metadata level, which stream columns need.
                    if (requestUrl != null && !requestUrl.Contains("format="))
                    {
                        requestUrl = requestUrl + "&" + this.GetQueryFormat(streamColumns != null);
                    }

                    // Collections arrive as {"value":[…]} and are unwrapped. A single entity, such
                    // as a singleton, stays an object and is handled by the non-array branches
                    // below.
                    if (jsonResult.ContainsKey("value") && jsonResult["value"] != null && jsonResult["value"].IsArray) // Note: for some cases messy API (mschema=full)
                    {
                        jsonResult = jsonResult["value"];
                    }

                    if (this.Count < 0)
                    {
                        this.Count = 0;
                    }

                    // Both relational paths write into RelationalCache rather than into rows.
                    // Their result is read back from the cache after the loop.
                    if (pathItems != null && pathItems.Count > 0)
                    {
                        this.FillItemsToCache(jsonResult, pathItems, 0, columns, streamColumns, rows);
                    }
                    else if (this._usedRelation != null)
                    {
                        this.FillCacheForRelation(this._usedRelation, jsonResult, columns, streamColumns, rows);
                    }
                    else
                    {
                        // query result is array of json data
                        if (jsonResult.IsArray)
                        {
                            // Pages add to the same list, so rows holds the whole result once the
                            // nextLink loop ends.
                            foreach (JsonData singleJsonData in jsonResult)
                            {
                                this.AddRow(columns, singleJsonData, streamColumns, rows);
                            }
                        }
                        else
                        {
                            this.AddRow(columns, jsonResult, streamColumns, rows);
                        }
                    }

                    // if there was a nextLink - rerun the query with it
                } while (requestUrl != null);

                if (this._usedRelation != null)
                {
                    // The same CacheChecksum and _entityValue keys used while filling select this
                    // parent's rows out of the prefetch result.
                    return this._provider.RelationalCache[this.CacheChecksum][this._entityValue];
                }

                // Stored under the first-page URL only if no entry exists, so a later read with
                // identical settings is answered from memory.
                if (!this._provider.QueryCache.ContainsKey(cacheQuery))
                {
                    this._provider.QueryCache.Add(cacheQuery, rows); // simple tables
                }
                return rows; // simple tables
            }
            finally
            {
                this.SetTablePath(null, null);
            }
        }

        /// <summary>
        /// Walks each top-level element down the child names in pathItems. An array reached on the
        /// way is handled by recursing with the current level index. At the last level the element
        /// is handed to FillCacheForRelation, which groups the final children by their parent key.
        /// Example with one path item: for each customer, customer["Orders"] is passed on, and each
        /// order's details are stored under that order's key.
        /// </summary>
        private void FillItemsToCache(JsonData input, List<KeyValuePair<ITableRelation, string>> pathItems, int currentIndex, Dictionary<string, string> columns, List<string> streamColumns, List<ITableRow> rows)
        {
            foreach (JsonData children in input)
            {
                JsonData element = children;
                for (int i = currentIndex; i < pathItems.Count; i++)
                {
                    if (element.IsArray)
                    {
                        this.FillItemsToCache(element, pathItems, i, columns, streamColumns, rows);
                        break;
                    }
                    else
                    {
                        element = element[pathItems[i].Key.ChildTableName];

                        if (i == pathItems.Count - 1)
                        {
                            this.FillCacheForRelation(this._usedRelation, element, columns, streamColumns, rows);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Groups child rows by parent key into the RelationalCache entry for CacheChecksum,
        /// creating it if needed. Key columns and the child name come from _usedRelation. Each
        /// parent's key values are tab-joined in the same format as _entityValue. Children may be
        /// an array or a single object. When a key occurs twice, the first list stays.
        /// </summary>
        private void FillCacheForRelation(ITableRelation relation, JsonData jsdata, Dictionary<string, string> columns, List<string> streamColumns, List<ITableRow> rows)
        {
            // get cache dictionary
            Dictionary<string, List<ITableRow>> relationCache;
            if (!this._provider.RelationalCache.TryGetValue(this.CacheChecksum, out relationCache))
            {
                relationCache = new Dictionary<string, List<ITableRow>>();
                this._provider.RelationalCache.Add(this.CacheChecksum, relationCache);
            }

            // fill cache
            string[] parentKeys = this._usedRelation.ParentColumnName.Split('\t');
            foreach (JsonData parent in jsdata)
            {
                string cleanedParentColumnName;
                if (parentKeys.Length == 1)
                {
                    // key = p["CustomerID"]
                    cleanedParentColumnName = parent[parentKeys[0]].ToString();
                }
                else
                {
                    string[] keyvalues = new string[parentKeys.Length];
                    for (int i = 0; i < keyvalues.Length; i++)
                    {
                        keyvalues[i] = parent[parentKeys[i]].ToString();
                    }

                    cleanedParentColumnName = string.Join("\t", keyvalues);
                }

                List<ITableRow> relationRows = new List<ITableRow>();
                JsonData childs = parent[this._usedRelation.ChildTableName];
                if (childs.IsArray)
                {
                    foreach (JsonData child in childs)
                    {
                        AddRow(columns, child, streamColumns, relationRows);
                    }
                }
                else
                {
                    AddRow(columns, childs, streamColumns, relationRows);
                }

                if (!relationCache.ContainsKey(cleanedParentColumnName))
                {
                    relationCache.Add(cleanedParentColumnName, relationRows);
                }
            }
        }

        /// <summary>
        /// Builds the root query for a multi-level relation: the root set with only its primary
        /// keys, and the tokens described in BuildQueryString added. For V4 it appends one nested
        /// $expand per path item, then the requested child with its full select/filter/sort/expand
        /// options. For V3 the root query is returned without additions.
        /// </summary>
        private string BuildPrefetchQueryMultiLevel(bool getFullMetadata, List<KeyValuePair<ITableRelation, string>> pathItems)
        {
            string head = this._provider.GetTable(pathItems[0].Key.ParentTableName, false).BuildQueryString(getFullMetadata, true, false, this._provider.OdataVersion < 4, true);
            StringBuilder sb = new StringBuilder(head);
            if (this._provider.OdataVersion >= 4)
            {
                // The first level either joins an $expand already in the root query with a comma
                // or starts a new $expand option.
                if (head.Contains("$expand"))
                {
                    sb.Append(",");
                }
                else
                {
                    sb.Append("&$expand=");
                }

                sb.Append(pathItems[0].Key.ChildTableName + "(");
                sb.Append(this._provider.GetQueryItemsString(pathItems[0].Key.ChildTableName, ';', true));

                for (int i = 1; i < pathItems.Count; i++)
                {
                    // GetQueryItemsString puts "{expand}" after an existing nested $expand. The
                    // next level replaces that token, so it joins the same $expand list instead of
                    // opening a second $expand option.
                    if (sb.ToString().Contains("{expand}"))
                    {
                        sb.Replace("{expand}", "," + pathItems[i].Key.ChildTableName);
                    }
                    else
                    {
                        sb.Append(";$expand=" + pathItems[i].Key.ChildTableName);
                    }

                    sb.Append("(" + this._provider.GetQueryItemsString(pathItems[i].Key.ChildTableName, ';', true));
                }

                if (sb.ToString().Contains("{expand}"))
                {
                    sb.Replace("{expand}", "," + this._usedRelation.ChildTableName);
                }
                else
                {
                    sb.Append(";$expand=" + this._usedRelation.ChildTableName);
                }

                sb.Append("(" + this._provider.GetQueryItemsString(this._usedRelation.ChildTableName, ';', false));

                // close brackets
                int left = sb.ToString().Split('(').Length;
                // Split gives one more part than there are separators on both sides, so the
                // difference equals the number of unclosed parentheses. Example:
                // "…$expand=Orders($select=OrderID;$expand=Details($select=A" has two '(' and no
                // ')', so "))" is appended.
                int right = sb.ToString().Split(')').Length;
                string brackets = new string(')', left - right);
                sb.Append(brackets);
            }

            return sb.ToString();
        }

        /// <summary>
        /// Builds the option list for one table nested inside an $expand, e.g.
        /// "$select=OrderID;$orderby=OrderDate asc" with ';' as separator. onlyPrimaryKey selects
        /// just the key columns, which intermediate levels need to link parents and children. A
        /// "{expand}" token follows an $expand so a caller can add more items to it. The leading
        /// separator is trimmed.
        /// </summary>
        public string GetQueryItemsString(char separator, bool onlyPrimaryKey)
        {
            // build query string
            StringBuilder sb = new StringBuilder();

            //// $select
            if (onlyPrimaryKey)
            {
                sb.Append(separator + "$select=" + this._typeDescription.PrimaryKey.Replace('\t', ','));
            }
            else if (!string.IsNullOrEmpty(this._selectIdentifiers))
            {
                sb.Append(separator + "$select=" + this._selectIdentifiers);
            }

            //// $filter
            if (!this._provider.IsSingleton(this.TableName) && !string.IsNullOrEmpty(this._whereFilterAdvanced))
            {
                // Singletons get no $filter here, the same rule as in BuildQueryString.
                sb.Append(separator + "$filter=" + this._whereFilterAdvanced);
            }

            //// $orderby
            if (!string.IsNullOrEmpty(this._sortOrderDescription))
            {
                sb.Append(separator + "$orderby=" + this._sortOrderDescription);
            }

            //// $expand
            if (!string.IsNullOrEmpty(this._toExpand))
            {
                sb.Append(separator + "$expand=" + this._toExpand + "{expand}");
            }

            return sb.ToString().TrimStart(separator);
        }

        /// <summary>
        /// Builds the one-level prefetch: the parent set's query with only its primary keys, plus
        /// this table expanded as the relation's child, so one response carries the children of
        /// every parent. The head's last argument requests the filter and sort tokens only when no
        /// relation is set.
        /// </summary>
        private string BuildPrefetchQuery(bool getFullMetadata)
        {
            string head = this._provider.GetTable(this._usedRelation.ParentTableName, false).BuildQueryString(getFullMetadata, true, false, this._provider.OdataVersion < 4, this._provider.OdataVersion < 4 && this._usedRelation == null);
            StringBuilder sb = new StringBuilder(head);

            // V3 applies $select and $expand at the parent level. This table's select and expand
            // items are therefore written as paths under the table name. Example with TableName
            // "Orders": select "OrderID,Freight" becomes "Orders/OrderID,Orders/Freight". If the
            // head holds a {select} token, they join its $select list, which is the parent's key
            // list.
            if (this._provider.OdataVersion < 4)
            {
                // Select and expand does not work different tables, messy solution as OData V3 create invalid result
                string[] expandC = this._toExpand.Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                for (int i = 0; i < expandC.Length; i++)
                {
                    expandC[i] = this.TableName + "/" + expandC[i];
                }

                string expandPath = this._usedRelation.ChildTableName;
                // The child expansion replaces the head's {expand} token when the parent query
                // already has an $expand; otherwise a new $expand option is started.
                if (head.Contains("{expand}"))
                {
                    sb.Replace("{expand}", "," + expandPath);
                }
                else
                {
                    sb.Append("&$expand=" + expandPath);
                }

                if (expandC.Length > 0)
                {
                    sb.Append("," + string.Join(",", expandC));
                }

                string[] columns = this._selectIdentifiers.Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries);
                for (int i = 0; i < columns.Length; i++)
                {
                    columns[i] = this.TableName + "/" + columns[i];
                }

                if (head.Contains("{select}"))
                {
                    sb.Replace("{select}", "," + string.Join(",", columns));
                }
                else
                {
                    sb.Append("&$select=" + string.Join(",", columns));
                }

                // Filter and orderby breakes the relational cache as it filters the parents as well.
                if (_usedRelation == null)
                {
                    if (head.Contains("{filter}"))
                    {
                        if (!string.IsNullOrEmpty(this._whereFilterAdvanced))
                        {
                            sb.Replace("{filter}", "," + this._whereFilterAdvanced);
                        }
                        else
                        {
                            sb.Replace("{filter}", string.Empty);
                        }
                    }
                    else if (!string.IsNullOrEmpty(this._whereFilterAdvanced))
                    {
                        sb.Append("&$filter=" + this._whereFilterAdvanced);
                    }

                    if (head.Contains("{orderby}"))
                    {
                        if (!string.IsNullOrEmpty(this._sortOrderDescription))
                        {
                            sb.Replace("{orderby}", "," + this._sortOrderDescription);
                        }
                        else
                        {
                            sb.Replace("{orderby}", string.Empty);
                        }
                    }
                    else if (!string.IsNullOrEmpty(this._sortOrderDescription))
                    {
                        sb.Append("&$orderby=" + this._sortOrderDescription);
                    }
                }
                else
                {
                    this.Logger.Warn(LogCategory.DataProvider, "sorting and filter is not supported for expanded data if it's a collection");
                }
            }
            else
            {
                // Type of selectOption = ( ; )
                if (head.Contains("$expand"))
                {
                    sb.Append(",");
                }
                else
                {
                    sb.Append("&$expand=");
                }

                sb.Append(this._usedRelation.ChildTableName + "(");

                string currentColumns = string.Empty;
                if (!string.IsNullOrEmpty(this._selectIdentifiers))
                {
                    currentColumns += ";$select=" + this._selectIdentifiers;
                }

                if (!this._provider.IsSingleton(this.TableName) && !string.IsNullOrEmpty(this._whereFilterAdvanced))
                {
                    currentColumns += ";$filter=" + this._whereFilterAdvanced;
                }

                if (!string.IsNullOrEmpty(this._sortOrderDescription))
                {
                    currentColumns += ";$orderby=" + this._sortOrderDescription;
                }

                if (!string.IsNullOrEmpty(this._toExpand))
                {
                    currentColumns += ";$expand=" + this._toExpand;
                }

                // Option texts are gathered with leading ';' and the first one is trimmed, so
                // "Orders()" results when there are no options.
                sb.Append(currentColumns.TrimStart(';'));

                sb.Append(")");
            }

            return sb.ToString();
        }

        /// <summary>
        /// Example: V3 with full metadata gives "$format=application/json;odata=fullmetadata"; V4
        /// without gives "$format=application/json;odata.metadata=none". Full metadata is asked for
        /// only when stream columns exist, since their media link annotations are part of it.
        /// </summary>
        private string GetQueryFormat(bool getFullMetadata)
        {
            string metaString;
            if (this._provider.OdataVersion < 4)
            {
                metaString = getFullMetadata ? "=fullmetadata" : "=nometadata";
            }
            else
            {
                metaString = getFullMetadata ? ".metadata=full" : ".metadata=none";
            }

            return "$format=application/json;odata" + metaString;
        }

        /// <summary>
        /// Builds Url + path + "?$format=…" followed by $filter, $select, $orderby, $expand, $top
        /// and $apply when they apply. Example:
        /// "&lt;Url&gt;Customers?$format=application/json;odata.metadata=none&amp;$select=CustomerID&amp;$top=1".
        /// The tokens {filter}, {select}, {orderby} and {expand} are placed directly after their
        /// options. BuildPrefetchQuery and BuildPrefetchQueryMultiLevel replace them to add more
        /// items to the same option.
        /// </summary>
        public string BuildQueryString(bool getFullMetadata, bool selectPrimaryKeysOnly, bool getOnlyFirstRecord, bool addSelectExpandFormatForV3, bool addOrderByFilterTokens)
        {
            // build query string
            StringBuilder sb = new StringBuilder(this._provider.Url);
            sb.Append(this._tablePath);
            sb.Append("?" + this.GetQueryFormat(getFullMetadata));

            // Add $filter
            if (!this._provider.IsSingleton(this.TableName) && !string.IsNullOrEmpty(this._whereFilterAdvanced))
            {
                sb.Append("&$filter=" + this._whereFilterAdvanced);
                if (addOrderByFilterTokens)
                {
                    sb.Append("{filter}");
                }
            }

            // Add Select
            if (selectPrimaryKeysOnly)
            {
                // Prefetch heads select only the key columns, with tabs turned into commas,
                // because the parents serve only to key the child rows.
                sb.Append("&$select=" + this._typeDescription.PrimaryKey.Replace('\t', ','));
                if (addSelectExpandFormatForV3)
                {
                    sb.Append("{select}");
                }
            }
            else if (!string.IsNullOrEmpty(this._selectIdentifiers))
            {
                sb.Append("&$select=" + this._selectIdentifiers);
            }

            //// Add $orderby
            if (!string.IsNullOrEmpty(this._sortOrderDescription))
            {
                sb.Append("&$orderby=" + this._sortOrderDescription);
                if (addOrderByFilterTokens)
                {
                    sb.Append("{orderby}");
                }
            }

            // Add $expand
            if (!string.IsNullOrEmpty(this._toExpand))
            {
                sb.Append("&$expand=" + this._toExpand);
                if (addSelectExpandFormatForV3)
                {
                    sb.Append("{expand}");
                }
            }

            // Add record limit
            if (getOnlyFirstRecord && !this._provider.IsSingleton(this.TableName))
            {
                // Limits the result to one record, for SchemaRow. Singletons return one entity
                // anyway and get no $top.
                sb.Append("&$top=1");
            }

            // Grouping over all used identifiers returns distinct combinations, e.g.
            // "&$apply=groupby((Country,City))". It is left out once the server has rejected
            // $apply.
            if (this._queryIsDistinct && !this._provider.Options.Contains(ODataOptions.NoApply))
            {
                sb.Append(string.Format("&$apply=groupby(({0}))", String.Join(",", this._usedIdentifiers.ToArrayVersionIndependent())));
            }

            return sb.ToString();
        }

        /// <summary>
        /// Flattens one JSON entity into dotted column keys, downloads its stream columns, adds the
        /// row to the given list and counts it.
        /// </summary>
        private void AddRow(Dictionary<string, string> columns, JsonData jData, List<string> streamColumns, List<ITableRow> rows)
        {
            Dictionary<string, object> values = new Dictionary<string, object>();

            // fill values
            this.FillValuesR(columns, values, jData, string.Empty);

            this.FillStreamColumns(values, streamColumns, jData);

            // create new row
            rows.Add(new ODataTableRow(this.TableName, this._provider, values, columns));
            this.Count++;
        }

        private void FillStreamColumns(Dictionary<string, object> values, List<string> streamColumns, JsonData jsData)
        {
            if (streamColumns != null)
            {
                JsonData subData = jsData;
                for (int i = 0; i < streamColumns.Count; i++)
                {
                    // Jump to complex object
                    string streamColumnName = streamColumns[i];
                    string[] parts = streamColumnName.Split('.');
                    string complexName = null;
                    subData = jsData;
                    if (parts.Length > 1)
                    {
                        bool found = true;

                        // For deeper names such as "A.B.Photo" the walk ends with complexName "B"
                        // and streamColumnName "Photo", inside subData["A"]["B"].
                        for (int j = 0; j < parts.Length - 1; j++)
                        {
                            complexName = parts[j];
                            streamColumnName = parts[j + 1];
                            if (subData.ContainsKey(complexName))
                            {
                                subData = subData[complexName];
                            }
                            else
                            {
                                values.Add(streamColumns[i], null);
                                found = false;
                                break;
                            }
                        }

                        if (!found)
                        {
                            continue;
                        }
                    }
                    else
                    {
                        // subData is reset for every column, so each column starts from the row
                        // object.
                        subData = jsData;
                    }

                    // has a specific stream name other than the standard "@odata.mediaReadLink"
                    TypeDescription typeDescription = this._provider.GetTypeDescription(complexName ?? this.TableName);

                    // Uses the type description of the innermost complex type, or of the table
                    // when the column is not nested, to tell whether the column is the default
                    // media stream.
                    if (typeDescription != null && typeDescription.HasStreamColumnName == streamColumnName)
                    {
                        streamColumnName = this._provider.OdataVersion < 4 ? string.Empty : "@";
                    }
                    else
                    {
                        streamColumnName = streamColumnName + "@";
                    }

                    string urlObject = null;

                    if (subData.ContainsKey(streamColumnName + "odata.mediaReadLink"))
                    {
                        urlObject = subData[streamColumnName + "odata.mediaReadLink"].ToString();
                    }
                    else if (subData.ContainsKey(streamColumnName + "odata.mediaEditLink"))
                    {
                        urlObject = subData[streamColumnName + "odata.mediaEditLink"].ToString();
                    }
                    else
                    {
                        this.Logger.Warn(LogCategory.DataProvider, "FillStreamColumns: mediaEditLink or mediaReadLink are required in order to query the Stream column content. Column name: " + streamColumnName);
                        continue;
                    }

                    // A relative link gets the provider Url in front; the check ignores case.
                    if (!urlObject.ToUpperInvariant().StartsWith(this._provider.Url.ToUpperInvariant()))
                    {
                        urlObject = this._provider.Url + urlObject;
                    }

                    using (Stream stream = this._webClient.OpenRead(urlObject))
                    {
                        using (MemoryStream ms = new MemoryStream())
                        {
                            // The stream is copied in 32 KB chunks into memory, and the column
                            // value is the whole content as a byte array.
                            byte[] buffer = new byte[32768];
                            int read;

                            while ((read = stream.Read(buffer, 0, buffer.Length)) > 0)
                            {
                                ms.Write(buffer, 0, read);
                            }

                            values.Add(streamColumns[i], ms.ToArray());
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Returns the names of all Edm.Stream columns, or null when none exist. Callers use null
        /// as the signal to ask for minimal metadata.
        /// </summary>
        private List<string> GetStreamColumns(Dictionary<string, string> columns)
        {
            List<string> streamColumns = null;
            if (columns.ContainsValue("Edm.Stream"))
            {
                streamColumns = new List<string>();
                foreach (KeyValuePair<string, string> column in columns)
                {
                    if (column.Value == "Edm.Stream")
                    {
                        streamColumns.Add(column.Key);
                    }
                }
            }

            return streamColumns;
        }

        /// <summary>
        /// Flattens a JSON object into values with dotted keys. Example:
        /// {"Address":{"City":"Berlin"}} with column "Address.City" gives values["Address.City"] =
        /// "Berlin". Nested objects that are not columns themselves are walked recursively, and
        /// keys that are not columns are skipped. A JSON null stores a null value.
        /// </summary>
        private void FillValuesR(Dictionary<string, string> columns, Dictionary<string, object> values, JsonData jsObject, string prefix)
        {
            if (!string.IsNullOrEmpty(prefix))
            {
                prefix += ".";
            }

            foreach (string key in jsObject.Keys)
            {
                JsonData element = jsObject[key];

                string currentKey = prefix + key;

                if (element != null && element.IsObject && !columns.ContainsKey(currentKey))
                {
                    this.FillValuesR(columns, values, element, currentKey);
                }
                else if (columns.ContainsKey(currentKey))
                {
                    object dtc = null;

                    if (element != null)
                    {
                        if (element.IsArray)
                        {
                            // An array whose first element is an object with more than one
                            // property is stored as JSON text with the outer "[{" and "}]"
                            // removed. Other arrays are converted to string[] and joined with
                            // commas.
                            if (element.Count > 0 && element[0].IsObject && element[0].Count > 1)
                            {
                                dtc = this._jsonComplexDataExtractor.Replace(element.ToJson(), "$1"); // return array of objects
                            }
                            else
                            {
                                // V3 compatibility
                                dtc = ODataHelpers.ConvertType(element, typeof(string[]));
                                // Example: ["a","b"] becomes "a,b".
                                dtc = string.Join(",", dtc as string[]);
                            }
                        }
                        else if (element.IsObject)
                        {
                            // complex
                            dtc = this._jsonComplexDataExtractor.Replace(element.ToJson(), "$1");
                        }
                        else
                        {
                            // primitive types
                            Type clrType = ODataHelpers.GetClrDataType(columns[currentKey]);
                            // Primitive values are converted from their text to the CLR type
                            // mapped from the column's EDM type name.
                            dtc = ODataHelpers.ConvertType(element.ToString(), clrType);
                        }
                    }

                    values.Add(currentKey, dtc);
                }
            }
        }

        /// <summary>
        /// Offers an ascending and a descending entry for each schema row column, in the "Name ASC"
        /// form that ApplySort accepts. Reading SchemaRow here may fetch data.
        /// </summary>
        public ReadOnlyCollection<string> SortDescriptions
        {
            get
            {
                var result = new List<string>();
                foreach (var c in SchemaRow.Columns)
                {
                    result.Add(c.ColumnName + " ASC");
                    result.Add(c.ColumnName + " DESC");
                }

                return result.AsReadOnly();
            }
        }

        /// <summary>
        /// Stores the filter text exactly as given; it must already be OData syntax built by
        /// TranslateFilterSyntax.
        /// </summary>
        public void ApplyAdvancedFilter(string filter, object[] parameters)
        {
            this._whereFilterAdvanced = filter;
        }

        /// <summary>
        /// Converts one part of a filter expression into OData $filter text. Operator and function
        /// cases put their arguments into the text as given, so those arguments must already be
        /// OData text. Returning null marks the part as not translatable.
        /// </summary>
        public object TranslateFilterSyntax(LlExpressionPart part, ref object name, int argumentCount, object[] arguments)
        {
            switch (part)
            {
                case LlExpressionPart.Boolean:
                    // Booleans become OData literals true and false.
                    return arguments[0].ToString().ToLowerInvariant();
                case LlExpressionPart.Text:
                    if (arguments[0] == null)
                    {
                        return "null";
                    }

                    if ((string)arguments[0] == string.Empty)
                    {
                        return "''";
                    }

                    // Text becomes a quoted literal with single quotes doubled: O'Neil becomes
                    // 'O''Neil'. A GUID becomes guid'…', an empty string '' and null the keyword
                    // null.
                    if (ODataHelpers.IsGuid((string)arguments[0]))
                    {
                        return string.Format("guid'{0}'", arguments[0]);
                    }

                    return string.Format("'{0}'", arguments[0].ToString().Replace("'", "''"));
                case LlExpressionPart.Number:
                    // Invariant culture keeps a decimal point regardless of the machine's locale:
                    // 3.5 becomes "3.5", never "3,5".
                    return (arguments[0] as IConvertible).ToString(CultureInfo.InvariantCulture);
                case LlExpressionPart.Date:
                    const string Format = "datetime'{0}'";
                    // The value is parsed with the current culture and written in the sortable "s"
                    // form, e.g. datetime'yyyy-MM-ddTHH:mm:ss'.
                    var date = DateTime.Parse(arguments[0].ToString());
                    return string.Format(Format, date.ToString("s"));
                case LlExpressionPart.UnaryOperatorSign:
                    return string.Format("(-({0}))", arguments[0]);
                case LlExpressionPart.UnaryOperatorNegation:
                    return string.Format("(not({0}))", arguments[0]);
                case LlExpressionPart.BinaryOperatorAdd:
                    return string.Format("({0} add {1})", arguments[0], arguments[1]);
                case LlExpressionPart.BinaryOperatorSubtract:
                    return string.Format("({0} sub {1})", arguments[0], arguments[1]);
                case LlExpressionPart.BinaryOperatorMultiply:
                    return string.Format("({0} mul {1})", arguments[0], arguments[1]);
                case LlExpressionPart.BinaryOperatorDivide:
                    return string.Format("({0} div {1})", arguments[0], arguments[1]);
                case LlExpressionPart.BinaryOperatorModulo:
                    return string.Format("({0} mod {1})", arguments[0], arguments[1]);
                case LlExpressionPart.RelationXor:
                    // Exclusive or is written with or, and and not, because the code builds it
                    // from those operators.
                    return string.Format("(({0} or {1}) and not({0} and {1}))", arguments[0], arguments[1]);
                case LlExpressionPart.RelationOr:
                    return string.Format("({0} or {1})", arguments[0], arguments[1]);
                case LlExpressionPart.RelationAnd:
                    return string.Format("({0} and {1})", arguments[0], arguments[1]);
                case LlExpressionPart.RelationEqual:
                    {
                        // For a multi-value argument the comma list becomes ORed equalities: "1,2"
                        // on Id gives "((Id eq 1) or (Id eq 2))". An empty list gives "true",
                        // which filters nothing out.
                        if (name.ToString().Equals("@ARG:MULTIVALUE", StringComparison.Ordinal))
                        {
                            if (string.IsNullOrEmpty((string)arguments[1]))
                            {
                                return "true";
                            }

                            var values = arguments[1].ToString().Split(',');
                            StringBuilder result = new StringBuilder();
                            foreach (var value in values)
                            {
                                if (result.Length == 0)
                                {
                                    result.AppendFormat("(({0} eq {1})", arguments[0], value);
                                }
                                else
                                {
                                    result.AppendFormat(" or ({0} eq {1})", arguments[0], value);
                                }
                            }

                            result.Append(")");
                            return result.ToString();
                        }

                        return string.Format("({0} eq {1})", arguments[0], arguments[1]);
                    }
                case LlExpressionPart.RelationNotEqual:
                    {
                        // For a multi-value argument the comma list becomes ANDed inequalities:
                        // "1,2" on Id gives "(Id ne 1) and (Id ne 2)". An empty list gives
                        // "false", and an empty first value is written as ''.
                        if (name.ToString().Equals("@ARG:MULTIVALUE", StringComparison.Ordinal))
                        {
                            if (string.IsNullOrEmpty((string)arguments[1]))
                            {
                                return "false";
                            }

                            var values = arguments[1].ToString().Split(',');
                            StringBuilder result = new StringBuilder();
                            if (values[0] == string.Empty)
                            {
                                values[0] = "''";
                            }

                            foreach (var value in values)
                            {
                                if (result.Length == 0)
                                {
                                    result.AppendFormat("({0} ne {1})", arguments[0], value);
                                }
                                else
                                {
                                    result.AppendFormat(" and ({0} ne {1})", arguments[0], value);
                                }
                            }

                            return result.ToString();
                        }

                        return string.Format("({0} ne {1})", arguments[0], arguments[1]);
                    }
                case LlExpressionPart.RelationGreaterThan:
                    return string.Format("({0} gt {1})", arguments[0], arguments[1]);
                case LlExpressionPart.RelationGreaterThanOrEqual:
                    return string.Format("({0} ge {1})", arguments[0], arguments[1]);
                case LlExpressionPart.RelationLessThan:
                    return string.Format("({0} lt {1})", arguments[0], arguments[1]);
                case LlExpressionPart.RelationLessThanOrEqual:
                    return string.Format("({0} le {1})", arguments[0], arguments[1]);
                case LlExpressionPart.Function:
                    string functionName = name.ToString().ToUpperInvariant();
                    switch (functionName)
                    {
                        case "STARTSWITH":
                            return string.Format("startswith({0}, {1})", arguments[0], arguments[1]);
                        case "ENDSWITH":
                            return string.Format("endswith({0}, {1})", arguments[0], arguments[1]);
                        case "MID$":
                            // A negative start gives null, so the part is not translated. With
                            // three arguments the length is passed to substring too.
                            var startIndex = Convert.ToInt64(arguments[1]);
                            if (startIndex < 0)
                            {
                                return null;
                            }

                            if (argumentCount == 3)
                            {
                                return string.Format("substring({0},{1},{2})", arguments[0], startIndex, arguments[2]);
                            }
                            else
                            {
                                return string.Format("substring({0},{1})", arguments[0], startIndex);
                            }
                        case "LEN":
                            return string.Format("length({0})", arguments[0]);
                        case "EMPTY":
                            // EMPTY is translated only with exactly one argument, as a length
                            // test.
                            if (argumentCount != 1)
                            {
                                return null;
                            }

                            return string.Format("length({0}) eq 0", arguments[0]);
                        case "CONTAINS":
                            return string.Format("(indexof({0},{1}) ge 0)", arguments[0], arguments[1]);
                        case "CEIL":
                            return string.Format("ceiling({0})", arguments[0]);
                        case "FLOOR":
                            return string.Format("floor({0})", arguments[0]);
                        case "YEAR":
                            return string.Format("(year({0}))", arguments[0]);
                        case "MONTH":
                            return string.Format("(month({0}))", arguments[0]);
                        case "DAY":
                            return string.Format("(day({0}))", arguments[0]);
                        case "HOUR":
                            return string.Format("(hour({0}))", arguments[0]);
                        case "MINUTE":
                            return string.Format("(minute({0}))", arguments[0]);
                        case "SECOND":
                            return string.Format("(second({0}))", arguments[0]);
                        case "UPPER$":
                            return string.Format("(toupper({0}))", arguments[0]);
                        case "LOWER$":
                            return string.Format("(tolower({0}))", arguments[0]);
                        case "LEFT$":
                            return string.Format("(substring({0},0,{1}))", arguments[0], arguments[1]);
                        case "DATEINRANGE":
                        case "NUMINRANGE":
                            // Both range functions become an inclusive range test on the first
                            // argument.
                            return string.Format("(({0} ge {1}) and ({0} le {2}))", arguments[0], arguments[1], arguments[2]);
                        case "ATRIM$":
                            return string.Format("(trim({0}))", arguments[0]);
                        case "ISNULL":
                            return string.Format("({0} eq null)", arguments[0]);
                        default:
                            break;
                    }

                    // Functions not listed here give null, so the part is not translated.
                    return null;
                case LlExpressionPart.Field:
                    if (arguments[0] == null)
                    {
                        return null;
                    }

                    // Only fields of this table qualify. The table prefix is removed and dots
                    // become slashes: "Orders.Customer.City" on table Orders gives
                    // "Customer/City". Names containing '@' or belonging to other tables give
                    // null.
                    string columnName = arguments[0].ToString();
                    if (!columnName.StartsWith(this.TableName + ".") || columnName.Contains("@"))
                    {
                        return null;
                    }

                    return columnName.Substring(this.TableName.Length + 1).Replace('.', '/');

                case LlExpressionPart.DataItemRow:
                case LlExpressionPart.ExpressionRow:
                case LlExpressionPart.SummaryVariableRow:
                case LlExpressionPart.VariableRow:
                default:
                    // when something unknown is coming, do not optimize and return null.
                    return null;
            }
        }

        /// <summary>
        /// Accepts only QueryIsDistinct, whose value must be a bool for the cast to work; it
        /// returns false for any other option.
        /// </summary>
        public bool SetOption(TableOption option, object value)
        {
            if (option == TableOption.QueryIsDistinct)
            {
                this._queryIsDistinct = (bool)value;
                return true;
            }

            return false;
        }

        /// <summary>
        /// Reports every option as unsupported.
        /// </summary>
        public bool GetOption(TableOption option, ref object value)
        {
            return false;
        }

        /// <summary>
        /// Disposes the web client once; a second call does nothing.
        /// </summary>
        internal void Dispose()
        {
            if (!this._disposed)
            {
                this._webClient.Dispose();
                this._disposed = true;
            }
        }
    }
}
