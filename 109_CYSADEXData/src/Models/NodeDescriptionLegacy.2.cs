/*
 * Loads node description rows into read-only NodeDescriptionLegacy items. Rows come either from
 * [NodeDescription] directly or from [NodeDescriptionsByMarketArea], filtered to one market area
 * plus the shared 'INT' rows. All queries share one select list generated from the Column enum,
 * and each getter reads the reader column at its member's ordinal. Market-area and name arguments
 * are spliced into the SQL text with single quotes doubled, while the internal GetList and
 * GetByKey methods go through IWhereCondition objects instead. Name lookups either demand exactly
 * one match (GetByName) or take the first match (GetByKey).
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace CYSADEX.Data.Models
{
    public class NodeDescriptionLegacy : DataCollectionItem
    {
        /// <summary>
        /// Static initializers run in textual order, so this field must stay above the query
        /// strings that interpolate it; if it were placed below them, they would interpolate null
        /// as an empty column list.
        /// </summary>
        private static readonly string selectColumnList = string.Join(", ", Enum.GetNames(typeof(Column)));

        /// <summary>
        /// The doubled braces survive interpolation as a literal {0}, which string.Format later
        /// fills with the market area. DISTINCT and the non-null Serie test keep only rows that
        /// have a Serie, without duplicates, sorted by SortOrder.
        /// </summary>
        private static readonly string sqlProducts =
            $"SELECT DISTINCT {selectColumnList} " +
            $"FROM [NodeDescriptionsByMarketArea] " +
            $"WHERE (MarketArea = '{{0}}' OR MarketArea = 'INT') AND NOT ([Serie] IS NULL) order by [SortOrder]";

        /// <summary>
        /// Uses the same market-area filter but without DISTINCT or the Serie test, so rows without
        /// a Serie are included too.
        /// </summary>
        private static readonly string sqlByMarketArea =
            $"SELECT {selectColumnList} " +
            $"FROM [NodeDescriptionsByMarketArea] " +
            $"WHERE MarketArea = '{{0}}' OR MarketArea = 'INT' order by [SortOrder]";

        private static readonly string sqlValidProducts =
            $"SELECT {selectColumnList} " +
            $"FROM [NodeDescription] " +
            $"WHERE NOT ([Serie] IS NULL) order by [SortOrder]";

        /// <summary>
            /// Select all NodeDescriptions that have the same market are as [marketArea]
            /// </summary>
            public static DataCollection<NodeDescriptionLegacy> GetAllByMarketArea(DbConnection connection,string marketArea) {
                // Single quotes are doubled before formatting, so A'B becomes 'A''B' in the query.
                // A null marketArea formats as an empty string, which matches rows whose
                // MarketArea is empty or 'INT'.
                return new DataCollection<NodeDescriptionLegacy>(string.Format(sqlByMarketArea,marketArea?.Replace("'", "''")),connection);
            }

            /// <summary>
            /// Select all NodeDescriptions with a serie that have the same market are as [marketArea]
            /// </summary>
            public static DataCollection<NodeDescriptionLegacy> GetValidProducts(DbConnection connection,string marketArea) {
                return new DataCollection<NodeDescriptionLegacy>(string.Format(sqlProducts,marketArea?.Replace("'", "''")),connection);
            }

            /// <summary>
            /// Select all NodeDescriptions that have a serie
            /// </summary>
            public static DataCollection<NodeDescriptionLegacy> GetValidProducts(DbConnection connection) {
                // Ignores market areas entirely and reads [NodeDescription] rather than
                // [NodeDescriptionsByMarketArea].
                return new DataCollection<NodeDescriptionLegacy>(sqlValidProducts, connection);
            }

            /// <summary>
            /// Gets a NodeDescription by [name]
            /// a new instance of this NodeDescription will be returned.
            /// If there is no NodeDescription named [name] an exception is thrown
            /// </summary>
            public static NodeDescriptionLegacy GetByName(DbConnection connection,string name) {
                // The name is quote-escaped the same way as market areas before it is formatted
                // into sqlByName.
                DataCollection<NodeDescriptionLegacy> collection =
                    new DataCollection<NodeDescriptionLegacy>(
                        string.Format(sqlByName,name?.Replace("'", "''")),
                        connection);
                // Zero matches and duplicate names both throw, with the same message, so only a
                // single match is ever returned.
                if(collection.Count != 1) {
                    throw new DataException(string.Format("No NodeDescription named {0} exists.", name));
                }
                return collection.First();
            }

            /// <summary>
            /// It is declared after GetByName, but it is initialized with the other statics before
            /// any method of the type can run, so its position does not matter.
            /// </summary>
            private static readonly string sqlByName =
                $"SELECT {selectColumnList} " +
                $"FROM [NodeDescription] where [Name] = '{{0}}'";

        [EditorBrowsable(EditorBrowsableState.Never)]
        public NodeDescriptionLegacy(){}

        [EditorBrowsable(EditorBrowsableState.Never)]
        public NodeDescriptionLegacy(IDataReader rdr) : base(rdr){}

        [DisplayName("Name")]
        public virtual string Name
        {
            get { return GetStringValue((int) Column.Name); }
            set {}
        }
        
        [DisplayName("Parent")]
        public virtual string Parent
        {
            get { return GetNullOrStringValue((int) Column.Parent); }
            set {}
        }
        
        [DisplayName("Titel")]
        public virtual string Titel
        {
            get { return GetStringValue((int) Column.Titel); }
            set {}
        }
        
        [DisplayName("Bitmap")]
        public virtual double? Bitmap
        {
            get { return GetNullableValue<double>((int) Column.Bitmap); }
            set {}
        }
        
        [DisplayName("MDSKey")]
        public virtual string MDSKey
        {
            get { return GetNullOrStringValue((int) Column.MDSKey); }
            set {}
        }
        
        [DisplayName("Thumb")]
        public virtual string Thumb
        {
            get { return GetNullOrStringValue((int) Column.Thumb); }
            set {}
        }
        
		/// <summary>
		/// Marked obsolete with the error flag set, so any code that references this property fails
		/// to compile. Its Column member remains, and removing it would shift WizardsList and every
		/// later column down one index.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        [DisplayName("ExpandAllOnSelect")]
        public virtual string ExpandAllOnSelect
        {
            get { return GetNullOrStringValue((int) Column.ExpandAllOnSelect); }
            set {}
        }
        
        [DisplayName("WizardsList")]
        public virtual string WizardsList
        {
            get { return GetNullOrStringValue((int) Column.WizardsList); }
            set {}
        }
        
        [DisplayName("PlugInName")]
        public virtual string PlugInName
        {
            get { return GetNullOrStringValue((int) Column.PlugInName); }
            set {}
        }
        
        [DisplayName("ProductGroup")]
        public virtual string ProductGroup
        {
            get { return GetNullOrStringValue((int) Column.ProductGroup); }
            set {}
        }
        
        [DisplayName("ToolTip")]
        public virtual string ToolTip
        {
            get { return GetNullOrStringValue((int) Column.ToolTip); }
            set {}
        }
        
        [DisplayName("Serie")]
        public virtual string Serie
        {
            get { return GetNullOrStringValue((int) Column.Serie); }
            set {}
        }
        
        [DisplayName("SerieAlias")]
        public virtual string SerieAlias
        {
            get { return GetNullOrStringValue((int) Column.SerieAlias); }
            set {}
        }
        
        [DisplayName("SortOrder")]
        public virtual short SortOrder
        {
            // Read as a short; SortOrder is also the ordering key of the three market-area and
            // product queries above.
            get { return GetNonNullableValue<short>((int) Column.SortOrder); }
            set {}
        }
        
        [DisplayName("OnlyTest")]
        public virtual bool OnlyTest
        {
            get { return GetNonNullableValue<bool>((int) Column.OnlyTest); }
            set {}
        }
        
        [DisplayName("CountryOfOrigin")]
        public virtual string CountryOfOrigin
        {
            get { return GetNullOrStringValue((int) Column.CountryOfOrigin); }
            set {}
        }

        /// <summary>
        /// Plain select over [NodeDescription] used by GetList and GetByKey; unlike the queries
        /// above, it has no filter or ORDER BY of its own.
        /// </summary>
        private static string sql = string.Format(
            "select {0} from [NodeDescription]",
            string.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<NodeDescriptionLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<NodeDescriptionLegacy>(sql, cn);
        }

        internal static DataCollection<NodeDescriptionLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<NodeDescriptionLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static NodeDescriptionLegacy GetByKey(string name,DbConnection cn)
        {
		    // Unlike GetByName, duplicates do not throw here: the first row returned wins, and no
		    // match throws InvalidOperationException from First.
		    return GetList(new AndCondition(
                            new List<IWhereCondition>{
                                new EqualCondition(Column.Name, name),
                            }.ToArray()), cn).First();
        }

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
        		    }
    }
}
