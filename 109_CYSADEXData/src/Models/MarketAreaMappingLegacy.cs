/*
 * Maps rows of [dbo].[MarketAreaMapping] to read-only items, each pairing a SerieID with a
 * MarketAreaID. The select list comes from the Column enum so the getters can read by enum
 * ordinal. The lookup methods pass that SQL, optionally extended by a condition, to DataCollection
 * along with the caller's connection. GetByKey identifies a row by both ids together.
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
    public class MarketAreaMappingLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    {
        #region constructors

        [EditorBrowsable(EditorBrowsableState.Never)]
        public MarketAreaMappingLegacy() : base() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public MarketAreaMappingLegacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region properties
        
        [DisplayName("SerieID")]
        public virtual int SerieID
        {
            get { return GetNonNullableValue<int>((int)Column.SerieID); }
            // Assigned values are dropped; the getter keeps reading the loaded row.
            set { }
        }
        
        [DisplayName("MarketAreaID")]
        public virtual int MarketAreaID
        {
            get { return GetNonNullableValue<int>((int)Column.MarketAreaID); }
            set { }
        }
        /// <summary>
        /// Built once for the type as "select SerieID, MarketAreaID from
        /// [dbo].[MarketAreaMapping]", so SerieID is column 0 and MarketAreaID column 1.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[MarketAreaMapping]", string.Join(", ",System.Enum.GetNames(typeof(Column))));
        internal static DataCollections.DataCollection<MarketAreaMappingLegacy> GetList(System.Data.Common.DbConnection cn)
        {
          return new DataCollections.DataCollection<MarketAreaMappingLegacy>(sql, cn);
        }
        
        internal static DataCollections.DataCollection<MarketAreaMappingLegacy> GetList(
            IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
          // The output of ToQuery() is appended straight after the table name, without an added
          // space.
          return new DataCollections.DataCollection<MarketAreaMappingLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        
        internal static MarketAreaMappingLegacy GetByKey(int serieID,
            int marketAreaID, System.Data.Common.DbConnection cn)
        {
            // AndCondition joins both equalities, so a row must match the pair to qualify. First()
            // throws InvalidOperationException if none does.
            return GetList(
                new AndCondition(
                    new List<IWhereCondition>()
                    {
                        new EqualCondition(Column.SerieID, serieID)
,                        new EqualCondition(Column.MarketAreaID, marketAreaID)
                    }.ToArray()
                ), cn).First();
        }
        
        public enum Column
        {
            SerieID,
            MarketAreaID,
        }

        #endregion
    }
}
