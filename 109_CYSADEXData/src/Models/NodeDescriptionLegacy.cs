/*
 * Loads node descriptions from either the [NodeDescription] table or the
 * [NodeDescriptionsByMarketArea] source and exposes them as read-only items. All queries share one
 * column list built from the Column enum, and the getters read values by that enum's ordinal. The
 * public methods double the single quotes in a market area or node name and then format it into
 * fixed SQL text. The internal GetList and GetByKey build the query from condition objects
 * instead. Market-area lookups also accept rows tagged with the literal area 'INT' and order by
 * SortOrder. GetByName demands exactly one match, whereas GetByKey takes the first.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Data.Common;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    public class NodeDescriptionLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    {
        #region constructors

        [EditorBrowsable(EditorBrowsableState.Never)]
        public NodeDescriptionLegacy() : base() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public NodeDescriptionLegacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region properties
        
        [DisplayName("Name")]
        public virtual string Name
        {
            get { return GetStringValue((int)Column.Name); }
            set { }
        }
        
        [DisplayName("Parent")]
        public virtual string Parent
        {
            get { return GetNullOrStringValue((int)Column.Parent); }
            set { }
        }
        
        [DisplayName("Titel")]
        public virtual string Titel
        {
            get { return GetStringValue((int)Column.Titel); }
            set { }
        }
        
        [DisplayName("Bitmap")]
        public virtual double? Bitmap
        {
            get { return GetNullableValue<double>((int)Column.Bitmap); }
            set { }
        }
        
        [DisplayName("MDSKey")]
        public virtual string MDSKey
        {
            get { return GetNullOrStringValue((int)Column.MDSKey); }
            set { }
        }
        
        [DisplayName("Thumb")]
        public virtual string Thumb
        {
            get { return GetNullOrStringValue((int)Column.Thumb); }
            set { }
        }

        /// <summary>
        /// Obsolete with the error flag set, so any code that references this property fails to
        /// compile. The column nevertheless remains in Column and in every select list.
        /// </summary>
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName("ExpandAllOnSelect")]
        public virtual string ExpandAllOnSelect
        {
            get { return GetNullOrStringValue((int)Column.ExpandAllOnSelect); }
            set { }
        }
        
        [DisplayName("WizardsList")]
        public virtual string WizardsList
        {
            get { return GetNullOrStringValue((int)Column.WizardsList); }
            set { }
        }
        
        [DisplayName("PlugInName")]
        public virtual string PlugInName
        {
            get { return GetNullOrStringValue((int)Column.PlugInName); }
            set { }
        }
        
        [DisplayName("ProductGroup")]
        public virtual string ProductGroup
        {
            get { return GetNullOrStringValue((int)Column.ProductGroup); }
            set { }
        }
        
        [DisplayName("ToolTip")]
        public virtual string ToolTip
        {
            get { return GetNullOrStringValue((int)Column.ToolTip); }
            set { }
        }
        
        [DisplayName("Serie")]
        public virtual string Serie
        {
            get { return GetNullOrStringValue((int)Column.Serie); }
            set { }
        }
        
        [DisplayName("SerieAlias")]
        public virtual string SerieAlias
        {
            get { return GetNullOrStringValue((int)Column.SerieAlias); }
            set { }
        }
        
        [DisplayName("SortOrder")]
        public virtual short SortOrder
        {
            // Read as a short; every market-area and product query orders by this column.
            get { return GetNonNullableValue<short>((int)Column.SortOrder); }
            set { }
        }
        
        [DisplayName("OnlyTest")]
        public virtual bool OnlyTest
        {
            get { return GetNonNullableValue<bool>((int)Column.OnlyTest); }
            set { }
        }
        
        [DisplayName("CountryOfOrigin")]
        public virtual string CountryOfOrigin
        {
            get { return GetNullOrStringValue((int)Column.CountryOfOrigin); }
            set { }
        }
        
        [DisplayName("OnlyWeb")]
        public bool OnlyWeb { get; set; }
        /// <summary>
        /// Shared by the four fixed queries. It holds all seventeen enum names, including
        /// DescriptionLang4Country, which no property reads but which is still selected.
        /// </summary>
        private static readonly string selectColumnList = string.Join(", ", System.Enum.GetNames(typeof(Column)));
        /// <summary>
        /// MarketArea itself is not selected, so rows for the given area and for 'INT' that differ
        /// only there collapse into one through DISTINCT. Rows without a Serie are excluded.
        /// </summary>
        private static readonly string sqlProducts = "SELECT DISTINCT " + selectColumnList + " FROM [NodeDescriptionsByMarketArea] WHERE (MarketArea = '{0}' OR MarketArea = 'INT') AND NOT ([Serie] IS NULL) order by [SortOrder]";
        /// <summary>
        /// There is no DISTINCT here, so a node listed under both the given area and 'INT' can come
        /// back twice.
        /// </summary>
        private static readonly string sqlByMarketArea = "SELECT " + selectColumnList + " FROM [NodeDescriptionsByMarketArea] WHERE MarketArea = '{0}' OR MarketArea = 'INT' order by [SortOrder]";
        private static readonly string sqlValidProducts = "SELECT " + selectColumnList + " FROM [NodeDescription] WHERE NOT ([Serie] IS NULL) order by [SortOrder]";
        private static readonly string sqlByName = "SELECT " + selectColumnList + " FROM [NodeDescription] where [Name] = '{0}'";
        /// <summary>
        /// Selects the same columns in the same order but has no WHERE or ORDER BY, so GetList can
        /// append a condition.
        /// </summary>
        private static string sql = string.Format("select {0} from [NodeDescription]", string.Join(", ",System.Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Doubles single quotes so the value stays inside the surrounding '{0}' literal; for
        /// example, O'Brien becomes O''Brien. Null passes through unchanged.
        /// </summary>
        private static string EscapeLiteral(string value)
        {
            return value == null ? null : value.Replace("'", "''");
        }

        /// <summary>
        /// returns a list of NodeDescriptions for the given marketarea
        /// </summary>
        /// <param name="marketArea">the name of the marketarea</param>
        public static DataCollections.DataCollection<NodeDescriptionLegacy> GetAllByMarketArea(System.Data.Common.DbConnection connection, string marketArea)
        {
            // The area is escaped and then formatted into sqlByMarketArea, and the results come
            // back ordered by SortOrder.
            return new DataCollections.DataCollection<NodeDescriptionLegacy>(string.Format(sqlByMarketArea, EscapeLiteral(marketArea)), connection);
        }

        /// <summary>
        /// Returns a list of NodeDescriptions for the given marketarea
        /// Restriction imposed by Mapping-table
        /// </summary>
        public static DataCollections.DataCollection<NodeDescriptionLegacy> GetValidProducts(System.Data.Common.DbConnection connection, string marketArea)
        {
            // Uses the same area filter as GetAllByMarketArea, narrowed to rows that have a Serie
            // and de-duplicated.
            return new DataCollections.DataCollection<NodeDescriptionLegacy>(string.Format(sqlProducts, EscapeLiteral(marketArea)), connection);
        }

        /// <summary>
        /// Returns a list of NodeDescriptions which represent Products for hx Product
        /// Restriction imposed by NodeDescription-table
        /// </summary>
        public static DataCollections.DataCollection<NodeDescriptionLegacy> GetValidProducts(System.Data.Common.DbConnection connection)
        {
            // Reads the base table with no area filter, keeping rows whose Serie is not null, in
            // SortOrder order.
            return new DataCollections.DataCollection<NodeDescriptionLegacy>(sqlValidProducts, connection);
        }

        /// <summary>
        /// Gets the NodeDescription specified by name
        /// </summary>
        public static NodeDescriptionLegacy GetByName(System.Data.Common.DbConnection connection, string name)
        {
            var descriptions = new DataCollections.DataCollection<NodeDescriptionLegacy>(string.Format(sqlByName, EscapeLiteral(name)), connection);
            // Both zero matches and more than one match raise DataException; a row is returned
            // only when exactly one matches.
            if (descriptions.Count != 1)
                throw new DataException(string.Format(
                    "No NodeDescription named {0} exists.", name));
            return descriptions.First();
        }
        internal static DataCollections.DataCollection<NodeDescriptionLegacy> GetList(System.Data.Common.DbConnection cn)
        {
          return new DataCollections.DataCollection<NodeDescriptionLegacy>(sql, cn);
        }
        
        internal static DataCollections.DataCollection<NodeDescriptionLegacy> GetList(
            IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
          // The condition text follows the table name directly, with no space inserted.
          return new DataCollections.DataCollection<NodeDescriptionLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        
        internal static NodeDescriptionLegacy GetByKey(string name, System.Data.Common.DbConnection cn)
        {
            // Matches Name through an EqualCondition rather than the quoted literal GetByName
            // uses. First() returns the first match and throws InvalidOperationException when
            // there is none.
            return GetList(
                new AndCondition(
                    new List<IWhereCondition>()
                    {
                        new EqualCondition(Column.Name, name)
                    }.ToArray()
                ), cn).First();
        }
        
        /// <summary>
        /// Declaration order sets both the select list and the ordinals the getters read.
        /// DescriptionLang4Country therefore occupies ordinal 16 even though no property uses it.
        /// </summary>
        public enum Column
        {
            Name,
            Parent,
            Titel,
            Bitmap,
            MDSKey,
            Thumb,
            ExpandAllOnSelect,
            WizardsList,
            PlugInName,
            ProductGroup,
            ToolTip,
            Serie,
            SerieAlias,
            SortOrder,
            OnlyTest,
            CountryOfOrigin,
            DescriptionLang4Country,
        }

        #endregion
    }
}
