/*
 * Loads rows of the [dbo].[Serie] table as read-only items. The static query builds its select
 * list from the Column enum names in value order, and each property getter reads by that same enum
 * value. GetList runs the query, either bare or with a condition's text appended, and GetByKey
 * narrows it to one SerieID. Setters are empty, so values assigned to these properties are
 * dropped.
 */
using CYSADEX.Data.Extended;

namespace CYSADEX.Data.Models
{
    using System;
    using System.ComponentModel;
    using System.Data;
    using System.Data.Common;
    using System.Linq;
    using CYSADEX.Data.DataCollections;
    using CYSADEX.Data.DataConditions.Implementations;

    public class SerieLegacy : DataCollectionItem
    {
        /// <summary>
        /// Force sql generation in code generator fails with view Serie -> SerieLegacy fix
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[Serie]", string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Each name is both a column in the generated select list and, through its number, the
        /// index the getters read. Enum.GetNames orders names by value, so renaming or renumbering
        /// a member changes the query and the getter indexes together.
        /// </summary>
        public enum Column
        {
            SerieID = 0,
            Serie = 1,
            SerieAlias = 2,
            Comment = 3,
            ProductType = 4,
            PlugInName = 5,
            ProductDefinitionId = 6,
            PimWebId = 7,
        }

        #region properties

        /// <summary>Läser och ställer in Serie_ID</summary>
        [DisplayName("SerieID")]
        public virtual int SerieID
        {
            get { return GetNonNullableValue<int>((int) Column.SerieID); }
            // Assignments are discarded; the getter keeps returning what the base class holds for
            // this column.
            set { }
        }

        /// <summary>Läser och ställer in SerieText</summary>
        [DisplayName("SerieText")]
        public virtual string SerieText
        {
            // The Serie column is exposed under the property name SerieText.
            get { return GetStringValue((int) Column.Serie); }
            set { }
        }

        /// <summary>Läser och ställer in SerieAlias</summary>
        [DisplayName("SerieAlias")]
        public virtual string SerieAlias
        {
            get { return GetStringValue((int) Column.SerieAlias); }
            set { }
        }

        /// <summary>Läser och ställer in Comment</summary>
        [DisplayName("Comment")]
        public virtual string Comment
        {
            get { return GetNullOrStringValue((int) Column.Comment); }
            set { }
        }

        /// <summary>Läser och ställer in ProductType</summary>
        [DisplayName("ProductType")]
        public virtual string ProductType
        {
            get { return GetNullOrStringValue((int) Column.ProductType); }
            set { }
        }

        /// <summary>Läser och ställer in PlugInName</summary>
        [DisplayName("PlugInName")]
        public virtual string PlugInName
        {
            get { return GetNullOrStringValue((int) Column.PlugInName); }
            set { }
        }

        /// <summary>Läser och ställer in ProductDefinitionId</summary>
        [DisplayName("ProductDefinitionId")]
        public virtual Guid? ProductDefinitionId
        {
            get { return GetNullableValue<Guid>((int) Column.ProductDefinitionId); }
            set { }
        }

        /// <summary>Läser och ställer in PimWebId</summary>
        [DisplayName("PimWebId")]
        public virtual string PimWebId
        {
            get { return GetNullOrStringValue((int) Column.PimWebId); }
            set { }
        }

        #region Constructor

        /// <summary>
        /// Constructor, should normally not be used.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
        public SerieLegacy()
        {
        }

        /// <summary>Constructor, creates instance with values from the given SqlDataReader.</summary>
        [System.ComponentModel.EditorBrowsable(EditorBrowsableState.Never)]
        public SerieLegacy(IDataReader rdr) : base(rdr)
        {
        }

        #endregion

        #endregion

        #region collection methods

        internal static DataCollection<SerieLegacy> GetList(DbConnection cn)
        {
            // No condition is added, so this returns every row of the table.
            return new DataCollection<SerieLegacy>(sql, cn);
        }

        internal static DataCollection<SerieLegacy> GetList(DataConditions.Interfaces.IWhereCondition whereCondition,
            DbConnection cn)
        {
            // The condition text is concatenated straight after the table name with nothing in
            // between, so it must begin with its own separator.
            return new DataCollection<SerieLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static SerieLegacy GetByKey(int serieID, DbConnection cn)
        {
            // Enumerable.First throws InvalidOperationException when no row has this SerieID. For
            // example, GetByKey(7) filters on SerieID equal to 7 and returns the first matching
            // row.
            return GetList(new AndCondition(new EqualCondition(Column.SerieID, serieID)), cn).First();
        }

        #endregion
    }
}
