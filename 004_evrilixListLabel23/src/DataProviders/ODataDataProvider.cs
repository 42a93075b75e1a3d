/*
 * Reads an OData service's metadata once, lazily, and exposes its entity sets as tables and its
 * navigation properties as relations. The metadata comes from a local file if one is given,
 * otherwise from Url + "$metadata", and is loaded the first time Tables, Relations or GetTable is
 * used. Loading runs in a fixed order: complex types, entity types, entity sets and relations,
 * then one ODataTable per remaining table name. Each step reads the dictionaries the earlier steps
 * filled. The DefineTable event can suppress tables and relations during that load, and each
 * answer is remembered per name. The caches and lookup methods marked internal serve the table
 * objects that receive this provider.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using System.Xml;
using System.Xml.XPath;

using evrilix.ListLabel23.Extensions;

namespace evrilix.ListLabel23.DataProviders
{
  /// <summary>
  /// An <see cref="IDataProvider">IDataProvider</see> that works with OData services.
  /// 
  /// The OData service must use data service version 3.0 or newer.
  /// 
  /// Tables correspond to <see href="http://docs.oasis-open.org/odata/odata/v4.0/odata-v4.0-part3-csdl.html#_EntityType">EntitySet</see>, columns to <see href="http://docs.oasis-open.org/odata/odata/v4.0/odata-v4.0-part3-csdl.html#_EntityType">EntityType</see> and relations to <see href="http://docs.oasis-open.org/odata/odata/v4.0/odata-v4.0-part3-csdl.html#_NavigationProperty">NavigationProperty</see>.
  /// 
  /// Navigation properties that target entities which are not available as an entity set are offered as tables that can only be retrieved as a child of their parent table.
  /// </summary>
  public sealed class ODataDataProvider : IDataProvider, ICanHandleUsedIdentifiers, IDisposable, ISupportsLogger
  {
    /// <summary>
    /// Keyed by unqualified entity type name. Each description's Columns holds the properties
    /// flattened through complex types, plus the columns copied in from to-one navigation targets.
    /// </summary>
    private Dictionary<string, TypeDescription> _entityTypes;
    /// <summary>
    /// Keyed by table name. Holds entity sets and singletons, navigation-only child tables and
    /// "Derived_on_Table" entries. An entity set's value is the same TypeDescription instance
    /// stored in _entityTypes.
    /// </summary>
    private Dictionary<string, TypeDescription> _entitySets;
    /// <summary>
    /// Maps a complex type name to its property list. It is seeded with the spatial Edm types
    /// unless SuppressComplexEdmTypeExpansion is set.
    /// </summary>
    private Dictionary<string, List<EntityProperty>> _complexTypes;
    private ReadOnlyCollection<ITableRelation> _relations;
    private ReadOnlyCollection<ITable> _tables;

    private string _localMetadataFilePath;
    /// <summary>
    /// Namespace of the metadata's first Schema element. PruneNamespace strips "Namespace." from
    /// qualified type names.
    /// </summary>
    private string _oDataNamespace;

    /// <summary>
    /// Set before loading starts, so metadata is read at most once, even when the load throws.
    /// </summary>
    private bool _initialized;
    private bool _disposed;

    /// <summary>
    /// Created only when OdataVersion &gt; 3. The lazy group captures the element type of
    /// "Collection(X)".
    /// </summary>
    private Regex _collectionMatcher;
    private ILlLogger _logger;

    /// <summary>
    /// The url this data provider connects to.
    /// </summary>
    public string Url { get; private set; }

    internal bool RetrieveRealValuesForDesigner { get; private set; }
    public NetworkCredential NetworkCredential { get; private set; }

    /// <summary>
    /// Major version read from the metadata, or int.MaxValue when no version attribute exists.
    /// Values below 4 select the Association-based navigation parsing.
    /// </summary>
    internal int OdataVersion { get; private set; }

    /// <summary>
    /// If set to 'true', the spatial Edm types are not expanded into their sub fields.
    /// </summary>
    [Browsable( false )]
    [EditorBrowsable( EditorBrowsableState.Never )]
    public bool SuppressComplexEdmTypeExpansion { get; set; }
    /// <summary>
    /// Seconds. FillMetaData multiplies it by 1000 for HttpWebRequest.Timeout, so the default of 10
    /// gives 10000 ms.
    /// </summary>
    public int ConnectionTimeout { get; set; }
    /// <summary>
    /// Largest number of dots allowed in a column name copied in from a to-one navigation target.
    /// The default of 2 permits "A.B.C".
    /// </summary>
    public int MaximumEmbeddedFieldDepth { get; set; }

    internal Dictionary<string, List<ITableRow>> QueryCache { get; private set; }
    internal Dictionary<string, Dictionary<string, List<ITableRow>>> RelationalCache { get; private set; }

    /// <summary>
    /// Any table may serve as a base table, including navigation-only child tables.
    /// </summary>
    bool IDataProvider.SupportsAnyBaseTable
    {
      get { return true; }
    }

    public ODataDataProvider( string url, bool retrieveRealValuesForDesigner )
      : this( url, retrieveRealValuesForDesigner, null )
    { }

    public ODataDataProvider( string url, bool retrieveRealValuesForDesigner, NetworkCredential networkCredential )
      : this( url, retrieveRealValuesForDesigner, networkCredential, null )
    { }

    /// <summary>
    /// Appending "/" when missing lets FillMetaData form Url + "$metadata" directly. No network or
    /// file access happens here; loading waits for the first metadata access.
    /// </summary>
    public ODataDataProvider( string url, bool retrieveRealValuesForDesigner, NetworkCredential networkCredential, string localMetadataFilePath )
    {
      Url = url.EndsWith( "/" ) ? url : url + "/";
      NetworkCredential = networkCredential;
      RetrieveRealValuesForDesigner = retrieveRealValuesForDesigner;
      _localMetadataFilePath = localMetadataFilePath;
      ConnectionTimeout = 10;
      RelationalCache = new Dictionary<string, Dictionary<string, List<ITableRow>>>();
      QueryCache = new Dictionary<string, List<ITableRow>>();
      MaximumEmbeddedFieldDepth = 2;
    }

    /// <summary>
    /// Remembers the DefineTable answer per table name, so each name raises the event at most once.
    /// </summary>
    Dictionary<string, bool> PassedTables = new Dictionary<string, bool>();

    /// <summary>
    /// Names of Singleton elements. They are also keys in _entitySets, but GetRelations never uses
    /// them as a relation's child.
    /// </summary>
    List<string> _singletones = new List<string>();
    /// <summary>
    /// Maps a navigation-only child table to the EntityType name of the type that first declared
    /// the navigation. Such tables have no entity set of their own.
    /// </summary>
    Dictionary<string, string> _tablesWithParent = new Dictionary<string, string>();

    internal Dictionary<string, ITableRow> SchemaRowCache = new Dictionary<string, ITableRow>();

    internal List<ODataOptions> Options = new List<ODataOptions>();

    /// <summary>
    /// Falls back to the core debug output logger while no logger has been set.
    /// </summary>
    internal ILlLogger Logger
    {
      get { return _logger ?? LoggingHelper.LlCoreDebugOutputLogger; }
    }

    /// <summary>
    /// An existing logger is kept unless overrideExisting is true. Passing null with
    /// overrideExisting clears it back to the fallback.
    /// </summary>
    public void SetLogger( ILlLogger logger, bool overrideExisting )
    {
      if ( _logger == null || overrideExisting )
      {
        _logger = logger;
      }
    }

    ReadOnlyCollection<ITable> IDataProvider.Tables
    {
      get
      {
        FillMetaData();

        return _tables;
      }
    }

    ReadOnlyCollection<ITableRelation> IDataProvider.Relations
    {
      get
      {
        FillMetaData();

        return _relations;
      }
    }

    /// <summary>
    /// Loads metadata if needed, then resets the found table's cache checksum and parameters
    /// because doReset is true. Returns null for an unknown name.
    /// </summary>
    ITable IDataProvider.GetTable( string tableName )
    {
      FillMetaData();

      return GetTable( tableName, true );
    }

    /// <summary>
    /// Linear scan over Relations, which also triggers the metadata load. The first relation with
    /// the exact name wins; null when none matches.
    /// </summary>
    ITableRelation IDataProvider.GetRelation( string relationName )
    {
      foreach ( var relation in ( (IDataProvider) this ).Relations )
      {
        if ( relation.RelationName == relationName )
        {
          return relation;
        }
      }

      return null;
    }

    /// <summary>
    /// If loading throws, _initialized is already true, so later calls return without retrying.
    /// </summary>
    private void FillMetaData()
    {
      if ( _initialized )
      {
        return;
      }
      _initialized = true;

      // Use the local metadata file if one is given
      if ( !string.IsNullOrEmpty( _localMetadataFilePath ) )
      {
        // Only the underlying stream is handed on; FillMetaDataHelper does its own XML decoding.
        using ( var stream = new StreamReader( _localMetadataFilePath ).BaseStream )
        {
          FillMetaDataHelper( stream );
        }
      }
      else
      {
        try
        {
          var request = (HttpWebRequest) WebRequest.Create( Url + "$metadata" );
          request.Timeout = ConnectionTimeout * 1000;
          request.Credentials = NetworkCredential;
          request.AutomaticDecompression = DecompressionMethods.GZip | DecompressionMethods.Deflate;
          using ( var response = request.GetResponse() )
          {
            // A redirect changes the response URI. Url then becomes that URI minus "$metadata", so
            // a service answering from ".../v2/$metadata" leaves Url as ".../v2/" for later
            // requests.
            if ( request.RequestUri.OriginalString != response.ResponseUri.OriginalString )
            {
              Url = response.ResponseUri.OriginalString.Replace( "$metadata", string.Empty );
            }

            using ( var stream = response.GetResponseStream() )
            {
              FillMetaDataHelper( stream );
            }
          }
        }
        catch ( Exception ex )
        {
          // The exception is logged and then rethrown unchanged, keeping its original stack.
          LoggingHelper.LogExceptionDetails( ex, Logger );
          throw;
        }
      }
    }

    /// <summary>
    /// DTD processing is ignored and no XmlResolver is set, so the document loads without fetching
    /// external resources.
    /// </summary>
    private void FillMetaDataHelper( Stream stream )
    {
      var settings = new XmlReaderSettings { DtdProcessing = DtdProcessing.Ignore, XmlResolver = null };
      XPathDocument document;
      using ( var reader = XmlReader.Create( stream, settings ) )
      {
        document = new XPathDocument( reader );
      }
      var navigator = document.CreateNavigator();

      // The version must be known first, because GetEntityTypes and AddColumnsR branch on
      // OdataVersion and use _collectionMatcher.
      OdataVersion = CheckDataServiceVersion( navigator );
      if ( OdataVersion > 3 )
      {
        _collectionMatcher = new Regex( "Collection\\((.+?)\\)" );
      }

      // A clone is passed because GetODataNamespace moves its navigator to the root.
      _oDataNamespace = GetODataNamespace( navigator.Clone() );

      // The order matters. Entity type columns expand into complex types, entity sets look up
      // entity types, and relations and tables enumerate entity sets.
      _complexTypes = GetComplexTypes( navigator );
      _entityTypes = GetEntityTypes( navigator );
      _entitySets = GetEntitySets( navigator );
      _relations = GetRelations( navigator );

      _tables = GetTables();
    }

    /// <summary>
    /// Only the first Schema's Namespace attribute is used. Type names qualified by another
    /// schema's namespace keep their prefix after PruneNamespace.
    /// </summary>
    private string GetODataNamespace( XPathNavigator navigator )
    {
      navigator.MoveToRoot();
      var namespaceNavigator = navigator.SelectSingleNode( "//*[local-name() = 'Schema']/@*[local-name() = 'Namespace']" );
      if ( namespaceNavigator == null )
      {
        Logger.Error( LogCategory.DataProvider, "Can't read ODATA Namespace" );
        throw new ListLabelException( ".NET: Can't read ODATA Namespace" );
      }
      return namespaceNavigator.Value;
    }

    /// <summary>
    /// Prefers the MaxDataServiceVersion attribute of DataServices and falls back to the Edmx
    /// Version attribute. The error is logged even when that fallback succeeds.
    /// </summary>
    private int CheckDataServiceVersion( XPathNavigator navigator )
    {
      var dataNode = navigator.SelectSingleNode( "//*[local-name() = 'DataServices']/@*[local-name() = 'MaxDataServiceVersion']" );
      if ( dataNode == null )
      {
        Logger.Error( LogCategory.DataProvider, "Can't read ODATA MaxDataServiceVersion" );
        dataNode = navigator.SelectSingleNode( "//*[local-name() = 'Edmx']/@*[local-name() = 'Version']" );
      }

      if ( dataNode == null )
      {
        // Without any version, the service is treated as the newest kind, so the Collection(...)
        // syntax is used.
        return int.MaxValue;
      }

      // Only the first character is read: "3.0" gives 3 and "4.01" gives 4. A non-digit first
      // character makes Convert.ToInt32 throw FormatException.
      var majorVersion = Convert.ToInt32( dataNode.Value.Substring( 0, 1 ) );
      if ( majorVersion < 3 )
      {
        throw new ListLabelException( "OData Data Service Version 3.0 or newer is required." );
      }

      return majorVersion;
    }

    /// <summary>
    /// Every _entitySets key becomes a table unless DefineTable suppresses it. This includes
    /// singletons, navigation-only child tables and "Derived_on_Table" entries.
    /// </summary>
    private ReadOnlyCollection<ITable> GetTables()
    {
      var tables = new List<ITable>();
      foreach ( var pair in _entitySets )
      {
        if ( !SuppressAddTableOrRelation( pair.Key ) )
        {
          tables.Add( new ODataTable( pair.Key, this, pair.Value ) );
        }
      }
      return tables.AsReadOnly();
    }

    /// <summary>
    /// With no identifiers, this returns the description's own Columns dictionary rather than a
    /// copy. Otherwise it builds a subset in identifier order. An unknown identifier throws
    /// KeyNotFoundException, and a repeated one throws ArgumentException.
    /// </summary>
    internal Dictionary<string, string> GetTableColumns( string tableName, List<string> usedIdentifiers )
    {
      if ( usedIdentifiers == null || usedIdentifiers.Count == 0 )
      {
        return _entitySets[tableName].Columns;
      }

      var columns = new Dictionary<string, string>( usedIdentifiers.Count );
      foreach ( var id in usedIdentifiers )
      {
        var type = _entitySets[tableName].Columns[id];
        columns.Add( id, type );
      }
      return columns;
    }

    /// <summary>
    /// Table names are tried first, then entity type names. The result is null when neither
    /// dictionary has the name.
    /// </summary>
    internal TypeDescription GetTypeDescription( string tName )
    {
      TypeDescription result;
      if ( !_entitySets.TryGetValue( tName, out result ) && _entityTypes.ContainsKey( tName ) )
      {
        result = _entityTypes[tName];
      }
      return result;
    }

    /// <summary>
    /// A navigation becomes a relation only when its ChildTable is a table, is not a singleton, and
    /// neither side is suppressed. Navigation-only child tables qualify, because they are keys in
    /// _entitySets.
    /// </summary>
    private ReadOnlyCollection<ITableRelation> GetRelations( XPathNavigator navigator )
    {
      var relations = new List<ITableRelation>();

      foreach ( var entitySetPair in _entitySets )
      {
        foreach ( var navigationProperty in entitySetPair.Value.NavigationProperties )
        {
          if ( _entitySets.ContainsKey( navigationProperty.ChildTable ) && !IsSingleton( navigationProperty.ChildTable ) && !SuppressAddTableOrRelation( entitySetPair.Key ) && !SuppressAddTableOrRelation( navigationProperty.ChildTable ) )
          {
            // OData 3 navigations carry their Association name. OData 4 ones get Parent + "2" +
            // Child, e.g. "Customers2Orders".
            var name = navigationProperty.Relationship != null ? navigationProperty.Relationship : entitySetPair.Key + "2" + navigationProperty.ChildTable;
            // The parent column is the parent's primary key, tab-joined when composite. The
            // relation name is passed as the child column name.
            var relation = new ODataTableRelation( name, entitySetPair.Key, navigationProperty.ChildTable, entitySetPair.Value.PrimaryKey, name );
            CheckAddRelation( relation, relations );
          }
        }
      }

      return relations.AsReadOnly();
    }

    private string GetAttributesValue( XPathNodeIterator iterator, string localName, bool pruneNamespace = false )
    {
      return GetAttributesValue( iterator.Current, localName, pruneNamespace );
    }

    /// <summary>
    /// Matches attributes by local name only, ignoring their namespace. The navigator is cloned
    /// first so the caller's position is not moved. Returns null when the attribute is absent.
    /// </summary>
    private string GetAttributesValue( XPathNavigator elemNav, string localName, bool pruneNamespace = false )
    {
      elemNav = elemNav.Clone();
      XPathNodeIterator iterator = elemNav.Select( "@*" );
      while ( iterator.MoveNext() )
      {
        if ( iterator.Current.LocalName == localName )
        {
          return pruneNamespace ? PruneNamespace( iterator.Current.Value ) : iterator.Current.Value;
        }
      }
      return null;
    }

    /// <summary>
    /// Within this loop, a derived type reads result[parentName]. Its base type must therefore
    /// appear earlier in document order, or the lookup throws KeyNotFoundException.
    /// </summary>
    private Dictionary<string, TypeDescription> GetEntityTypes( XPathNavigator navigator )
    {
      var result = new Dictionary<string, TypeDescription>();
      XPathNodeIterator typeIterator = navigator.Select( "//*[local-name() = 'EntityType']" );
      var enumTypes = GetEnumTypes( navigator );

      while ( typeIterator.MoveNext() )
      {
        var eName = GetAttributesValue( typeIterator, "Name" );

        // Key parts are joined with tabs: PropertyRef names OrderID and ProductID give
        // "OrderID\tProductID". A type with no key gives an empty string.
        XPathNodeIterator keyIterator = typeIterator.Current.Select( "descendant::*[local-name()='PropertyRef']/@Name" );
        var keys = new string[keyIterator.Count];
        for ( var i = 0; i < keys.Length; i++ )
        {
          keyIterator.MoveNext();
          keys[i] = keyIterator.Current.Value;
        }
        var eKey = string.Join( "\t", keys );

        var parentName = GetAttributesValue( typeIterator, "BaseType", true );

        string tablePath = null;
        var columns = new Dictionary<string, string>();
        if ( !string.IsNullOrEmpty( parentName ) )
        {
          // Builds a cast path from the base type's path. For base Person, derived Employee and
          // Manager in namespace NS, Employee gets "/NS.Employee" and Manager gets
          // "/NS.Employee/NS.Manager".
          tablePath = "/" + _oDataNamespace + "." + eName;
          tablePath = result[parentName].TablePath + tablePath;
          // Inherited columns are copied first, so a derived property reusing a base column name
          // makes Dictionary.Add throw ArgumentException.
          foreach ( var kvp in result[parentName].Columns )
          {
            columns.Add( kvp.Key, kvp.Value );
          }
          if ( string.IsNullOrEmpty( eKey ) )
          {
            eKey = result[parentName].PrimaryKey;
          }
        }

        XPathNodeIterator propertyIterator = typeIterator.Current.Select( "*[local-name() = 'Property']" );
        while ( propertyIterator.MoveNext() )
        {
          var propertyType = GetAttributesValue( propertyIterator, "Type" );
          var propertyName = GetAttributesValue( propertyIterator, "Name" );
          AddColumnsR( columns, enumTypes, propertyName, propertyType, string.Empty );
        }

        var typeDescription = new TypeDescription( eName, eKey, columns, tablePath, parentName );

        // Compared case-insensitively. A true value adds a column named after the type plus
        // "Stream", e.g. "PhotoStream" for type Photo.
        var hasStream = GetAttributesValue( typeIterator, "HasStream" );
        if ( !string.IsNullOrEmpty( hasStream ) && hasStream.ToUpperInvariant() == "TRUE" )
        {
          columns.Add( eName + "Stream", "Edm.Stream" );
          typeDescription.HasStreamColumnName = eName + "Stream";
        }

        XPathNodeIterator navigationIterator = typeIterator.Current.Select( "*[local-name() = 'NavigationProperty']" );
        while ( navigationIterator.MoveNext() )
        {
          NavigationProperty prop;
          var propName = GetAttributesValue( navigationIterator, "Name" );
          // OData 3 has no target type on the navigation itself. The Relationship's last dotted
          // segment names an Association, whose End with Role equal to ToRole gives the target
          // type. Multiplicity "*" marks a collection. The code relies on that Association and End
          // existing.
          if ( OdataVersion < 4 )
          {
            var relationship = GetNameFromFullName( GetAttributesValue( navigationIterator, "Relationship", true ) );
            var toRole = GetAttributesValue( navigationIterator, "ToRole" );
            XPathNavigator relationTypeNav = navigator.SelectSingleNode( string.Format( "//*[local-name() = 'Association' and @Name='{0}']", relationship ) );
            XPathNavigator endNav = relationTypeNav.SelectSingleNode( string.Format( "*[local-name() = 'End' and @Role='{0}']", toRole ) );
            var type = GetAttributesValue( endNav, "Type", true );
            var targetsCollection = GetAttributesValue( endNav, "Multiplicity" ) == "*";
            prop = new NavigationProperty( propName, type, targetsCollection ) { Relationship = relationship };
          }
          else
          {
            // The type arrives with its namespace pruned, so "Collection(NS.Order)" becomes
            // "Collection(Order)". The match then yields "Order" with TargetsCollection true.
            var type = GetAttributesValue( navigationIterator, "Type", true );

            // isArray?
            var colMatch = _collectionMatcher.Match( type );
            if ( colMatch.Success )
            {
              type = colMatch.Groups[1].Value;
            }

            prop = new NavigationProperty( propName, type, colMatch.Success );
          }

          typeDescription.NavigationProperties.Add( prop );
        }

        if ( !string.IsNullOrEmpty( parentName ) )
        {
          // Inherited navigations follow the type's own, and a base stream column name is used
          // only when the type has none.
          typeDescription.NavigationProperties.AddRange( result[parentName].NavigationProperties );

          if ( string.IsNullOrEmpty( typeDescription.HasStreamColumnName ) )
          {
            typeDescription.HasStreamColumnName = result[parentName].HasStreamColumnName;
          }
        }

        result.Add( eName, typeDescription );
      }

      // This step runs after all types are read, because it looks up navigation targets by name in
      // the finished dictionary.
      AddOneToOneRelations( result );

      return result;
    }

    /// <summary>
    /// Returns the last dotted segment, so "A.B.C" gives "C". A name without a dot is returned
    /// unchanged.
    /// </summary>
    private string GetNameFromFullName( string fullName )
    {
      var split = fullName.Contains( "." ) ? fullName.Split( '.' ) : null;
      if ( split == null )
      {
        return fullName;
      }
      return split[split.Length - 1];
    }

    /// <summary>
    /// Turns to-one navigations into embedded columns. Both passes copy each target's columns under
    /// "ChildTable." prefixes. The second pass also sees columns the first pass added, then removes
    /// the navigation. For Order → Customer → Address with City, pass 0 gives Customer
    /// "Address.City" and pass 1 gives Order "Customer.Address.City", which has 2 dots and so fits
    /// the default depth.
    /// </summary>
    private void AddOneToOneRelations( Dictionary<string, TypeDescription> entityTypes )
    {
      for ( var pass = 0; pass < 2; pass++ )
      {
        foreach ( var pair in entityTypes )
        {
          for ( var i = 0; i < pair.Value.NavigationProperties.Count; i++ )
          {
            NavigationProperty navProperty = pair.Value.NavigationProperties[i];
            if ( !navProperty.TargetsCollection )
            {
              var type = GetNameFromFullName( navProperty.ChildType );

              // The keys are copied because a self-referencing navigation targets the same type
              // whose Columns this loop extends.
              var keys = new List<string>( entityTypes[type].Columns.Keys );
              foreach ( var key in keys )
              {
                var newKey = navProperty.ChildTable + "." + key;
                // ExpandedColumns keeps the second pass from re-adding a column the first pass
                // already copied.
                if ( ODataHelpers.CountOccurences( newKey, '.' ) > MaximumEmbeddedFieldDepth || pair.Value.ExpandedColumns.Contains( newKey ) )
                {
                  continue;
                }

                pair.Value.Columns.Add( newKey, entityTypes[type].Columns[key] );
                pair.Value.ExpandedColumns.Add( newKey );
              }

              if ( pass == 1 )
              {
                // Decrementing i after RemoveAt keeps the next navigation from being skipped.
                pair.Value.NavigationProperties.RemoveAt( i );
                i--;
              }
            }
          }
        }
      }
    }

    /// <summary>
    /// Returns null for tables that are not navigation-only children.
    /// </summary>
    internal string GetNavigationParentTablesType( string table )
    {
      string result;
      return _tablesWithParent.TryGetValue( table, out result ) ? result : null;
    }

    /// <summary>
    /// Reads entity sets and singletons first, then adds navigation-only child tables, then
    /// per-table tables for derived types.
    /// </summary>
    private Dictionary<string, TypeDescription> GetEntitySets( XPathNavigator navigator )
    {
      var result = new Dictionary<string, TypeDescription>();
      XPathNodeIterator entityIterator = navigator.Select( "//*[local-name() = 'EntitySet']" );
      while ( entityIterator.MoveNext() )
      {
        var entitySetName = GetAttributesValue( entityIterator, "Name" );
        // The EntityType attribute is pruned and cut to its last segment so it matches the
        // unqualified _entityTypes keys.
        var entityTypeNameFull = GetNameFromFullName( GetAttributesValue( entityIterator, "EntityType", true ) );
        result.Add( entitySetName, _entityTypes[entityTypeNameFull] );
        Logger.Debug( LogCategory.DataProvider, "EntityType: {0} ({1})", entitySetName, _entityTypes[entityTypeNameFull] );
      }

      XPathNodeIterator singletonIterator = navigator.Select( "//*[local-name() = 'Singleton']" );
      while ( singletonIterator.MoveNext() )
      {
        var singletonName = GetAttributesValue( singletonIterator, "Name" );
        var singletonTypeName = GetAttributesValue( singletonIterator, "Type", true );

        result.Add( singletonName, _entityTypes[singletonTypeName] );
        _singletones.Add( singletonName );
        Logger.Debug( LogCategory.DataProvider, "Singleton: {0} ({1})", singletonName, _entityTypes[singletonTypeName] );
      }

      var keyStrings = new List<string>( result.Keys );
      // keyStrings grows while the loop runs, so child tables added here also have their own
      // navigations examined. A navigation counts as a new child table only if its ChildTable is
      // neither a table nor an entity type name. The first parent type seen wins.
      for ( var i = 0; i < keyStrings.Count; i++ )
      {
        var typeDescription = result[keyStrings[i]];
        foreach ( var np in typeDescription.NavigationProperties )
        {
          if ( !result.ContainsKey( np.ChildTable ) && !_entityTypes.ContainsKey( np.ChildTable ) )
          {
            _tablesWithParent.Add( np.ChildTable, typeDescription.EntityType );
            result.Add( np.ChildTable, _entityTypes[np.ChildType] );
            keyStrings.Add( np.ChildTable );
          }
        }
      }

      // For each derived entity type, every table whose description reports IsAncestorOf for it
      // gains a table "Derived_on_Table". Its path is the table name plus the derived TablePath,
      // e.g. "Manager_on_People" with "People/NS.Employee/NS.Manager". Navigation-only child
      // tables are skipped.
      foreach ( var pair in _entityTypes )
      {
        if ( !string.IsNullOrEmpty( pair.Value.BaseType ) )
        {
          var existingKeys = new List<string>( result.Keys );
          for ( var i = 0; i < existingKeys.Count; i++ )
          {
            var typeDescription = result[existingKeys[i]];
            var table = existingKeys[i];
            if ( typeDescription.IsAncestorOf( pair.Key, _entityTypes ) )
            {
              var tableWithParent = pair.Key + "_on_" + table;
              if ( !_tablesWithParent.ContainsKey( table ) )
              {
                result.Add( tableWithParent, pair.Value.Clone( table + pair.Value.TablePath ) );
                Logger.Debug( LogCategory.DataProvider, "EntitySet: {0} ({1})", tableWithParent, pair.Value );
              }
            }
          }
        }
      }

      return result;
    }

    /// <summary>
    /// Self-relations are dropped. For an existing parent/child pair the earlier relation stays. A
    /// name already used between other tables is replaced by Parent + "2" + Child. For example, two
    /// sets sharing association "Customer_Orders" leave the second named "VipCustomers2Orders".
    /// </summary>
    private void CheckAddRelation( ODataTableRelation relation, List<ITableRelation> relations )
    {
      if ( relation.ParentTableName == relation.ChildTableName )
      {
        return;
      }

      bool useDefinition = false;

      foreach ( ODataTableRelation rel in relations )
      {
        if ( rel.ParentTableName == relation.ParentTableName && rel.ChildTableName == relation.ChildTableName )
        {
          return; // Relation already exists
        }

        if ( relation.RelationName == rel.RelationName )
        {
          useDefinition = true;
          break;
        }
      }

      if ( useDefinition )
      {
        // the relation name is already used by a relation between other tables,
        // so build a unique name from the parent and child table names
        relation.RelationName = relation.ParentTableName + "2" + relation.ChildTableName;
      }
      relations.Add( relation );
    }

    /// <summary>
    /// Flattens one property into columns. Simple CLR-mapped types map directly. OData 4
    /// collections become one column, typed as their simple element or Edm.String when the element
    /// is complex. Complex types recurse with a dotted prefix, enums become Edm.String, and
    /// unexpanded spatial Edm types keep their type. Anything else is logged and skipped. For
    /// example, Address of complex type {Street: Edm.String} yields "Address.Street".
    /// </summary>
    private void AddColumnsR( Dictionary<string, string> columns, Dictionary<string, List<string>> enums, string propertyName, string propertyType, string prefix )
    {
      if ( !propertyType.StartsWith( "Edm." ) )
      {
        propertyType = PruneNamespace( propertyType );
      }

      // A result of typeof(Object) means the type has no CLR mapping and needs further
      // interpretation.
      if ( ODataHelpers.GetClrDataType( propertyType ) == typeof( Object ) ) // otherwise simple datatype
      {
        if ( OdataVersion > 3 ) // arrays are only supported in odata 4.0
        {
          // isArray?
          var colMatch = _collectionMatcher.Match( propertyType );
          if ( colMatch.Success )
          {
            if ( ODataHelpers.GetClrDataType( colMatch.Groups[1].Value ) == typeof( Object ) )
            {
              // complex type -> serialize
              columns.Add( propertyName, "Edm.String" );
            }
            else
            {
              columns.Add( propertyName, colMatch.Groups[1].Value );
            }

            return;
          }
        }

        List<EntityProperty> cType;
        if ( _complexTypes.TryGetValue( propertyType, out cType ) )
        {
          // For a spatial Edm type, the property name itself is recorded as a key, so
          // IsComplexType later reports it as complex.
          if ( propertyType.StartsWith( "Edm." ) && !_complexTypes.ContainsKey( propertyName ) )
          {
            _complexTypes.Add( propertyName, null );
          }

          foreach ( var property in cType )
          {
            if ( ODataHelpers.GetClrDataType( property.Type ) == typeof( Object ) ) // no .NET equivalent type, recursion needed
            {
              AddColumnsR( columns, enums, property.Name, property.Type, prefix + propertyName + "." );
            }
            else // .NET equivalent type exists -> stop recursion
            {
              // Even a CLR-mapped sub-property is expanded when its type is also registered as
              // complex.
              if ( _complexTypes.ContainsKey( property.Type ) )
              {
                AddColumnsR( columns, enums, property.Name, property.Type, prefix + propertyName + "." );
              }
              else
              {
                columns.Add( prefix + propertyName + "." + property.Name, property.Type );
              }
            }
          }
          return;
        }

        if ( enums.ContainsKey( propertyType ) )
        { // enum type
          columns.Add( propertyName, "Edm.String" );
          return;
        }

        if ( propertyType.StartsWith( "Edm." ) )
        { // spatial types
          columns.Add( prefix + propertyName, propertyType );
          return;
        }

        Logger.Warn( LogCategory.DataProvider, "AddColumnsR: Can't interpret the property type" + propertyType );
      }
      else
      {
        columns.Add( propertyName, propertyType );
      }
    }

    /// <summary>
    /// Maps unqualified enum names to their member names. AddColumnsR only checks whether a name is
    /// present.
    /// </summary>
    private Dictionary<string, List<string>> GetEnumTypes( XPathNavigator navigator )
    {
      var result = new Dictionary<string, List<string>>();

      XPathNodeIterator typeIterator = navigator.Select( "//*[local-name() = 'EnumType']" );
      while ( typeIterator.MoveNext() )
      {
        var enumName = GetAttributesValue( typeIterator, "Name" );
        // Members are found by re-querying the whole document for an EnumType with this name.
        XPathNodeIterator memberIterator = navigator.Select( string.Format( "//*[local-name()='EnumType' and @Name='{0}']//*[local-name()='Member']", enumName ) );
        var members = new List<string>();
        while ( memberIterator.MoveNext() )
        {
          members.Add( GetAttributesValue( memberIterator, "Name" ) );
        }
        result.Add( enumName, members );
        Logger.Debug( LogCategory.DataProvider, "Enum Type: {0} ({1} members)", enumName, members.Count );
      }

      return result;
    }

    /// <summary>
    /// Seeded with the spatial Edm types, then every ComplexType element is read. Base members are
    /// copied first, but only if the base was already read earlier in document order; otherwise
    /// they are left out.
    /// </summary>
    private Dictionary<string, List<EntityProperty>> GetComplexTypes( XPathNavigator navigator )
    {
      var result = new Dictionary<string, List<EntityProperty>>();
      AddComplexEdmTypes( result );

      XPathNodeIterator typeIterator = navigator.Select( "//*[local-name() = 'ComplexType']" );
      while ( typeIterator.MoveNext() )
      {
        var typeName = GetAttributesValue( typeIterator, "Name" );

        XPathNodeIterator innerIterator = navigator.Select( string.Format( "//*[local-name()='ComplexType' and @Name='{0}']//*[local-name()='Property']", typeName ) );
        var types = new List<EntityProperty>();

        var baseType = GetAttributesValue( typeIterator, "BaseType" );

        if ( baseType != null )
        {
          baseType = PruneNamespace( baseType );
          if ( result.ContainsKey( baseType ) )
          {
            types.AddRange( result[baseType] );
          }
        }

        while ( innerIterator.MoveNext() )
        {
          var name = GetAttributesValue( innerIterator, "Name" );
          var type = GetAttributesValue( innerIterator, "Type", true );

          types.Add( new EntityProperty( name, type ) );
        }

        result.Add( typeName, types );
        Logger.Debug( LogCategory.DataProvider, "Complex Type: {0} ({1} properties)", typeName, types.Count );
      }

      return result;
    }

    /// <summary>
    /// The point types share one list with coordinates as Edm.String. All other spatial shapes
    /// share a second list with coordinates as Collection(Edm.String). Both lists refer to "crs",
    /// which refers to "properties".
    /// </summary>
    private void AddComplexEdmTypes( Dictionary<string, List<EntityProperty>> complexTypes )
    {
      if ( SuppressComplexEdmTypeExpansion )
      {
        return;
      }

      var r1 = new[] { "GeographyPoint", "GeographyLineString", "GeographyPolygon", "GeographyMultiPoint", "GeographyMultiLineString", "GeographyMultiPolygon", "GeographyCollection" };
      var r2 = new[] { "GeometryPoint", "GeometryLineString", "GeometryPolygon", "GeometryMultiPoint", "GeometryMultiLineString", "GeometryMultiPolygon", "GeometryCollection" };

      // http://docs.oasis-open.org/odata/odata/v4.0/cs02/part1-protocol/odata-v4.0-cs02-part1-protocol.html#_Toc372793711
      var properties = new List<EntityProperty>();
      properties.Add( new EntityProperty( "type", "Edm.String" ) );
      properties.Add( new EntityProperty( "href", "Edm.String" ) );
      properties.Add( new EntityProperty( "name", "Edm.String" ) );
      complexTypes.Add( "properties", properties );

      // http://docs.oasis-open.org/odata/odata/v4.0/cs02/part1-protocol/odata-v4.0-cs02-part1-protocol.html#_Toc372793712
      var characteristics = new List<EntityProperty>();
      characteristics.Add( new EntityProperty( "type", "Edm.String" ) );
      characteristics.Add( new EntityProperty( "properties", "properties" ) );
      complexTypes.Add( "crs", characteristics );

      var commonCollectionGeo = new List<EntityProperty>();
      commonCollectionGeo.Add( new EntityProperty( "type", "Edm.String" ) );
      commonCollectionGeo.Add( new EntityProperty( "bbox", "Edm.String" ) );
      commonCollectionGeo.Add( new EntityProperty( "crs", "crs" ) );

      // The copy is taken before the point list gets its coordinates entry, so the two lists share
      // type, bbox and crs.
      var commonCollection = new List<EntityProperty>( commonCollectionGeo );
      commonCollectionGeo.Add( new EntityProperty( "coordinates", "Edm.String" ) );

      commonCollection.Add( new EntityProperty( "coordinates", "Collection(Edm.String)" ) );

      complexTypes.Add( "Edm.GeographyPoint", commonCollectionGeo );
      complexTypes.Add( "Edm.GeometryPoint", commonCollectionGeo );

      // The loop starts at 1 because index 0 of each array is the point type, which was already
      // registered above.
      for ( var i = 1; i < r1.Length; i++ )
      {
        complexTypes.Add( "Edm." + r1[i], commonCollection );
      }

      for ( var i = 1; i < r2.Length; i++ )
      {
        complexTypes.Add( "Edm." + r2[i], commonCollection );
      }
    }

    /// <summary>
    /// Iterates _tables directly, so metadata must already be loaded. Each table's checksum is
    /// reset before it receives its identifiers, which keeps later cache checks from matching the
    /// previous column set.
    /// </summary>
    void ICanHandleUsedIdentifiers.SetUsedIdentifiers( ReadOnlyCollection<string> identifiers )
    {
      var ui = new UsedIdentifierHelper( identifiers );
      foreach ( var table in _tables )
      {
        var usedIdentifiersForTable = ui.GetIdentifiersForTable( this, table.TableName, false );

        // important: reset or adjust cache checksums etc. before setting the used identifiers
        ( (ODataTable) table ).ResetCacheChecksum();

        table.SetUsedIdentifiers( usedIdentifiersForTable );
      }
    }

    /// <summary>
    /// Every occurrence is removed, not just a leading one, so "Collection(NS.Order)" becomes
    /// "Collection(Order)".
    /// </summary>
    internal string PruneNamespace( string input )
    {
      return input.Replace( _oDataNamespace + ".", string.Empty );
    }

    internal bool IsSingleton( string tableName )
    {
      return _singletones.Contains( tableName );
    }

    /// <summary>
    /// The table must be a navigation-only child, or the lookup throws KeyNotFoundException. The
    /// text lists the other tables with the same EntityType as its recorded parent type.
    /// </summary>
    internal string GetPossibleParentTablesText( string table )
    {
      var tables = new List<string>();
      var type = _tablesWithParent[table];
      foreach ( var pair in _entitySets )
      {
        if ( pair.Value.EntityType == type && !_tablesWithParent.ContainsKey( pair.Key ) )
        {
          tables.Add( pair.Key );
        }
      }
      if ( tables.Count == 0 )
      {
        return string.Format( "'{0}' is avaliable only as a child table.", table );
      }
      if ( tables.Count == 1 )
      {
        return string.Format( "'{0}' is avaliable only as a child of the table '{1}'", table, tables[0] );
      }
      return string.Format( "'{0}' is avaliable only as a child of following tables: {1}", table, ODataHelpers.ListToSeparatedString( ", ", tables ) );
    }

    internal bool IsTableWithParent( string table )
    {
      return _tablesWithParent.ContainsKey( table );
    }

    internal bool IsComplexType( string type )
    {
      return _complexTypes.ContainsKey( type );
    }

    /// <summary>
    /// doReset is false, so the table's cached state and parameters are kept. tableName must name a
    /// table.
    /// </summary>
    internal string GetQueryItemsString( string tableName, char separator, bool onlyPrimaryKey )
    {
      return GetTable( tableName, false ).GetQueryItemsString( separator, onlyPrimaryKey );
    }

    /// <summary>
    /// Linear search over Tables, which loads metadata on first use. Returns null for an unknown
    /// name.
    /// </summary>
    internal ODataTable GetTable( string tableName, bool doReset )
    {
      foreach ( var table in ( (IDataProvider) this ).Tables )
      {
        if ( table.TableName == tableName )
        {
          if ( doReset )
          {
            var oTable = ( (ODataTable) table );
            oTable.ResetCacheChecksum();
            oTable.ResetTableParams();
          }
          return (ODataTable) table;
        }
      }

      return null;
    }

    /// <summary>
    /// Returns false while no handler is attached. It is called only during metadata loading, so
    /// handlers must be attached before the first metadata access.
    /// </summary>
    private bool SuppressAddTableOrRelation( string tableName )
    {
      bool suppress = false;

      if ( DefineTable != null )
      {
        if ( !PassedTables.TryGetValue( tableName, out suppress ) )
        {
          var args = new DefineTableEventArgs( tableName, string.Empty );
          DefineTable( this, args );
          PassedTables.Add( tableName, args.Suppress );

          suppress = args.Suppress;
        }
      }

      return suppress;
    }

    public event EventHandler<DefineTableEventArgs> DefineTable;

    #region IDisposable
    /// <summary>
    /// Releases the unmanaged resources used and optionally releases the managed resources.
    /// </summary>
    /// <param name="disposing"><c>true</c> to release both managed and unmanaged resources; <c>false</c> to release only unmanaged resources.</param>
    private void Dispose( bool disposing )
    {
      if ( !this._disposed )
      {
        if ( disposing && _tables != null )
        {
          foreach ( ODataTable t in _tables )
          {
            t.Dispose();
          }
        }

        _disposed = true;
      }
    }

    /// <summary>
    /// Releases the unmanaged resources used by this <see cref="ODataDataProvider"/> and optionally releases the managed resources.
    /// </summary>
    public void Dispose()
    {
      Dispose( true );
      GC.SuppressFinalize( this );
    }

    ~ODataDataProvider()
    {
      Dispose( false );
    }
    #endregion
  }

  /// <summary>
  /// A plain holder. RelationName is settable so CheckAddRelation can rename relations whose names
  /// collide.
  /// </summary>
  [DebuggerDisplay( "Name: {RelationName}; ParentTable: {ParentTableName}; ChildTable: {ChildTableName}; ParentColumn: {ParentColumnName}; ChildColumn: {ChildColumnName}" )]
  public class ODataTableRelation : ITableRelation
  {
    public string RelationName { get; set; }
    public string ParentColumnName { get; private set; }
    public string ChildColumnName { get; private set; }
    public string ParentTableName { get; private set; }
    public string ChildTableName { get; private set; }

    public ODataTableRelation( string relationName, string parentTableName, string childTableName, string parentColumnName, string childColumnName )
    {
      RelationName = relationName;
      ParentColumnName = parentColumnName;
      ChildColumnName = childColumnName;
      ParentTableName = parentTableName;
      ChildTableName = childTableName;
    }
  }
}
