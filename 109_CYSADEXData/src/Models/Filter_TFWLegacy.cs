/*
 * Maps Filter_TFW rows, one text column and seven decimals, onto read-only objects loaded through
 * GetList, whose select list is generated from the Column enum. Each property getter reads the
 * column whose ordinal equals its enum value.
 */
namespace CYSADEX.Data.Models
{
    using CYSADEX.Data.DataCollections;
    using System;
    using System.ComponentModel;
    using System.Data;
    using CYSADEX.Data.DataConditions.Implementations;

    public class Filter_TFWLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_TFWLegacy ()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_TFWLegacy (IDataReader rdr) : base(rdr)
        {
        }

        /// <summary>
        /// Frontdurchlass is the only text column, sits at ordinal 0, and is read with
        /// GetStringValue rather than the generic value helper.
        /// </summary>
        [DisplayName("Frontdurchlass")]
        public virtual String Frontdurchlass { get { return GetStringValue((int)(Filter_TFWLegacy.Column.Frontdurchlass)); } set { } }

        /// <summary>
        /// Every property has an empty setter, so assignments are dropped and the value always
        /// comes from the loaded row.
        /// </summary>
        [DisplayName("Breite")]
        public virtual Decimal Breite { get { return GetNonNullableValue<Decimal>((int)(Filter_TFWLegacy.Column.Breite)); } set { } }

        [DisplayName("Hoehe")]
        public virtual Decimal Hoehe { get { return GetNonNullableValue<Decimal>((int)(Filter_TFWLegacy.Column.Hoehe)); } set { } }

        [DisplayName("Tiefe")]
        public virtual Decimal Tiefe { get { return GetNonNullableValue<Decimal>((int)(Filter_TFWLegacy.Column.Tiefe)); } set { } }

        [DisplayName("BreiteFilter")]
        public virtual Decimal BreiteFilter { get { return GetNonNullableValue<Decimal>((int)(Filter_TFWLegacy.Column.BreiteFilter)); } set { } }

        [DisplayName("HoeheFilter")]
        public virtual Decimal HoeheFilter { get { return GetNonNullableValue<Decimal>((int)(Filter_TFWLegacy.Column.HoeheFilter)); } set { } }

        [DisplayName("TiefeFilter")]
        public virtual Decimal TiefeFilter { get { return GetNonNullableValue<Decimal>((int)(Filter_TFWLegacy.Column.TiefeFilter)); } set { } }

        [DisplayName("Gewicht")]
        public virtual Decimal Gewicht { get { return GetNonNullableValue<Decimal>((int)(Filter_TFWLegacy.Column.Gewicht)); } set { } }

        

        public enum Column
        {
            Frontdurchlass,
            Breite,
            Hoehe,
            Tiefe,
            BreiteFilter,
            HoeheFilter,
            TiefeFilter,
            Gewicht
        }

        /// <summary>
        /// Produces "select Frontdurchlass, Breite, Hoehe, Tiefe, BreiteFilter, HoeheFilter,
        /// TiefeFilter, Gewicht from [dbo].[Filter_TFW]".
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[Filter_TFW]", string.Join(", ",Enum.GetNames(typeof(Column))));
        internal static DataCollection<Filter_TFWLegacy> GetList (System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_TFWLegacy>(sql, cn);
        }

        internal static DataCollection<Filter_TFWLegacy> GetList (DataConditions.Interfaces.IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            // This class offers no GetByKey. The condition's text follows the table name directly,
            // with no separator added.
            return new DataCollection<Filter_TFWLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        

    }

}
