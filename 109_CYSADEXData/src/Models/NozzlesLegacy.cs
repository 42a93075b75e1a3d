/*
 * Maps rows of [dbo].[Nozzles] to read-only items holding text attributes, a Valid flag and three
 * numeric values: a, b and di. The select list is built from the Column enum, and the getters read
 * by enum ordinal. List queries run through DataCollection on the caller's connection. GetByKey
 * treats the six non-numeric columns together as a row's identity and ANDs an equality for each
 * one.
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
    public class NozzlesLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    {
        #region constructors

        [EditorBrowsable(EditorBrowsableState.Never)]
        public NozzlesLegacy() : base() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public NozzlesLegacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region properties
        
        [DisplayName("Serie")]
        public virtual string Serie
        {
            get { return GetStringValue((int)Column.Serie); }
            // The setter ignores assigned values; the getter reads the loaded row.
            set { }
        }
        
        [DisplayName("MarketArea")]
        public virtual string MarketArea
        {
            get { return GetStringValue((int)Column.MarketArea); }
            set { }
        }
        
        [DisplayName("Valid")]
        public virtual bool Valid
        {
            get { return GetNonNullableValue<bool>((int)Column.Valid); }
            set { }
        }
        
        [DisplayName("HXType")]
        public virtual string HXType
        {
            get { return GetStringValue((int)Column.HXType); }
            set { }
        }
        
        [DisplayName("Type")]
        public virtual string Type
        {
            get { return GetStringValue((int)Column.Type); }
            set { }
        }
        
        [DisplayName("State")]
        public virtual string State
        {
            get { return GetStringValue((int)Column.State); }
            set { }
        }
        
        [DisplayName("a")]
        public virtual double a
        {
            // Read at ordinal 6 as a non-nullable double, as b is at 7 and di at 8.
            get { return GetNonNullableValue<double>((int)Column.a); }
            set { }
        }
        
        [DisplayName("b")]
        public virtual double b
        {
            get { return GetNonNullableValue<double>((int)Column.b); }
            set { }
        }
        
        [DisplayName("di")]
        public virtual double di
        {
            get { return GetNonNullableValue<double>((int)Column.di); }
            set { }
        }
        /// <summary>
        /// Expands to "select Serie, MarketArea, Valid, HXType, Type, State, a, b, di from
        /// [dbo].[Nozzles]", because Enum.GetNames lists names by value, which here is declaration
        /// order.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[Nozzles]", string.Join(", ",System.Enum.GetNames(typeof(Column))));
        internal static DataCollections.DataCollection<NozzlesLegacy> GetList(System.Data.Common.DbConnection cn)
        {
          return new DataCollections.DataCollection<NozzlesLegacy>(sql, cn);
        }
        
        internal static DataCollections.DataCollection<NozzlesLegacy> GetList(
            IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
          // The condition text is appended straight after the table name, with no space added.
          return new DataCollections.DataCollection<NozzlesLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        
        internal static NozzlesLegacy GetByKey(string serie,
            string marketArea, bool valid, string hXType, string type,
            string state, System.Data.Common.DbConnection cn)
        {
            // All six equalities must hold at once, and Valid is compared as a bool, so passing
            // valid = false matches only rows whose Valid is false. First() throws
            // InvalidOperationException if no row matches.
            return GetList(
                new AndCondition(
                    new List<IWhereCondition>()
                    {
                        new EqualCondition(Column.Serie, serie)
,                        new EqualCondition(Column.MarketArea, marketArea)
,                        new EqualCondition(Column.Valid, valid)
,                        new EqualCondition(Column.HXType, hXType)
,                        new EqualCondition(Column.Type, type)
,                        new EqualCondition(Column.State, state)
                    }.ToArray()
                ), cn).First();
        }
        
        /// <summary>
        /// The first six members form the GetByKey match, while a, b and di are only read.
        /// Reordering any member shifts the getter ordinals along with the select list.
        /// </summary>
        public enum Column
        {
            Serie,
            MarketArea,
            Valid,
            HXType,
            Type,
            State,
            a,
            b,
            di,
        }

        #endregion
    }
}
