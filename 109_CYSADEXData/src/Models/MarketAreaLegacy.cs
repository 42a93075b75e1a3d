/*
 * Maps rows of [dbo].[MarketArea] to read-only items and builds the queries that load them. One
 * SQL string is built once from the Column enum. Each getter reads its value by that enum's
 * ordinal. GetList and GetByKey pass the SQL, with or without a condition, to DataCollection
 * together with the caller's connection.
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
    public class MarketAreaLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    {
        #region constructors

        [EditorBrowsable(EditorBrowsableState.Never)]
        public MarketAreaLegacy() : base() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public MarketAreaLegacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region properties
        
        [DisplayName("Id")]
        public virtual int Id
        {
            get { return GetNonNullableValue<int>((int)Column.Id); }
            // The empty setter discards the assigned value, so the getter still reads what was
            // loaded for this row.
            set { }
        }
        
        [DisplayName("Name")]
        public virtual string Name
        {
            get { return GetStringValue((int)Column.Name); }
            set { }
        }
        /// <summary>
        /// Enum.GetNames lists names by value, which for these implicit values is declaration
        /// order. That gives "select Id, Name from [dbo].[MarketArea]", so Name is result column 1,
        /// matching (int)Column.Name.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[MarketArea]", string.Join(", ",System.Enum.GetNames(typeof(Column))));
        internal static DataCollections.DataCollection<MarketAreaLegacy> GetList(System.Data.Common.DbConnection cn)
        {
          return new DataCollections.DataCollection<MarketAreaLegacy>(sql, cn);
        }
        
        internal static DataCollections.DataCollection<MarketAreaLegacy> GetList(
            IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
          // The condition text is concatenated right after the table name with no space added.
          return new DataCollections.DataCollection<MarketAreaLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        
        internal static MarketAreaLegacy GetByKey(int id, System.Data.Common.DbConnection cn)
        {
            // First() throws InvalidOperationException when no row has this id.
            return GetList(
                new AndCondition(
                    new List<IWhereCondition>()
                    {
                        new EqualCondition(Column.Id, id)
                    }.ToArray()
                ), cn).First();
        }
        
        /// <summary>
        /// Adding, removing or reordering members changes both the select list and the ordinal each
        /// getter reads, and every name must be a real column of the table.
        /// </summary>
        public enum Column
        {
            Id,
            Name,
        }

        #endregion
    }
}
