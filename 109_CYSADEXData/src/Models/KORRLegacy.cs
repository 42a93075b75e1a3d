/*
 * Reads KORR rows into read-only objects with twenty-one fields, each fetched at the ordinal of
 * its Column member. The same enum's names form the SELECT list, so enum order, query order and
 * getter indexes stay in step. GetList returns all rows or those matching a condition. GetByKey
 * matches Id, Serie, MarketArea and Valid together and returns one row.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.Models
{
    public class KORRLegacy : DataCollectionItem
    {
        #region [ table information ]

        /// <summary>
        /// Expands to "select Id, Serie, MarketArea, Valid, SUPPLY_EXTRACT_AIR, DP_0, ... CAPTION,
        /// TEXT, Temp from [dbo].[KORR]"; each name goes into the SQL unquoted.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[KORR]" , string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Values run 0 to 20 without gaps, matching the SELECT positions. For example, LWA_45 is
        /// the tenth column and is read at index 9.
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// Id is only one of four key parts; GetByKey also requires Serie, MarketArea and Valid
            /// to match.
            /// </summary>
            Id = 0,
            Serie = 1,
            MarketArea = 2,
            Valid = 3,
            SUPPLY_EXTRACT_AIR = 4,
            DP_0 = 5,
            DP_45 = 6,
            DP_90 = 7,
            LWA_0 = 8,
            LWA_45 = 9,
            LWA_90 = 10,
            NC_0 = 11,
            NC_45 = 12,
            NC_90 = 13,
            W1 = 14,
            W2 = 15,
            W3 = 16,
            TTYP = 17,
            CAPTION = 18,
            TEXT = 19,
            Temp = 20,
        }

        #endregion [ table information ]

        #region [ ctr ]

        [EditorBrowsable(EditorBrowsableState.Never)]
        public KORRLegacy() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public KORRLegacy(IDataReader rdr) : base(rdr) { }

        #endregion [ ctr ]

        #region [ properties ]

        //Feld-Eigenschaften

        [DisplayName("Id")]
        public virtual int Id { get { return this.GetNonNullableValue<int>((int)Column.Id); } set { } }
        
        [DisplayName("Serie")]
        public virtual string Serie { get { return GetStringValue((int)Column.Serie); } set { } }
        
        [DisplayName("MarketArea")]
        public virtual string MarketArea { get { return GetStringValue((int)Column.MarketArea); } set { } }
        
        [DisplayName("Valid")]
        public virtual bool Valid { get { return this.GetNonNullableValue<bool>((int)Column.Valid); } set { } }
        
        /// <summary>
        /// SUPPLY_EXTRACT_AIR is read as a string with GetStringValue, like Serie and MarketArea.
        /// </summary>
        [DisplayName("SUPPLY_EXTRACT_AIR")]
        public virtual string SUPPLY_EXTRACT_AIR { get { return GetStringValue((int)Column.SUPPLY_EXTRACT_AIR); } set { } }
        
        [DisplayName("DP_0")]
        public virtual double DP_0 { get { return this.GetNonNullableValue<double>((int)Column.DP_0); } set { } }
        
        /// <summary>
        /// Only the 45 variants, DP_45, LWA_45 and NC_45, are nullable; the 0 and 90 variants are
        /// read as plain doubles. Code combining the three angles has to handle a null at 45.
        /// </summary>
        [DisplayName("DP_45")]
        public virtual double? DP_45 { get { return this.GetNullableValue<double>((int)Column.DP_45); } set { } }
        
        [DisplayName("DP_90")]
        public virtual double DP_90 { get { return this.GetNonNullableValue<double>((int)Column.DP_90); } set { } }
        
        [DisplayName("LWA_0")]
        public virtual double LWA_0 { get { return this.GetNonNullableValue<double>((int)Column.LWA_0); } set { } }
        
        [DisplayName("LWA_45")]
        public virtual double? LWA_45 { get { return this.GetNullableValue<double>((int)Column.LWA_45); } set { } }
        
        [DisplayName("LWA_90")]
        public virtual double LWA_90 { get { return this.GetNonNullableValue<double>((int)Column.LWA_90); } set { } }
        
        [DisplayName("NC_0")]
        public virtual double NC_0 { get { return this.GetNonNullableValue<double>((int)Column.NC_0); } set { } }
        
        [DisplayName("NC_45")]
        public virtual double? NC_45 { get { return this.GetNullableValue<double>((int)Column.NC_45); } set { } }
        
        [DisplayName("NC_90")]
        public virtual double NC_90 { get { return this.GetNonNullableValue<double>((int)Column.NC_90); } set { } }
        
        /// <summary>
        /// W1, W2 and W3 are plain non-nullable doubles, as is TTYP below despite its name.
        /// </summary>
        [DisplayName("W1")]
        public virtual double W1 { get { return this.GetNonNullableValue<double>((int)Column.W1); } set { } }
        
        [DisplayName("W2")]
        public virtual double W2 { get { return this.GetNonNullableValue<double>((int)Column.W2); } set { } }
        
        [DisplayName("W3")]
        public virtual double W3 { get { return this.GetNonNullableValue<double>((int)Column.W3); } set { } }
        
        [DisplayName("TTYP")]
        public virtual double TTYP { get { return this.GetNonNullableValue<double>((int)Column.TTYP); } set { } }
        
        /// <summary>
        /// CAPTION and TEXT are text fields read with GetStringValue.
        /// </summary>
        [DisplayName("CAPTION")]
        public virtual string CAPTION { get { return GetStringValue((int)Column.CAPTION); } set { } }
        
        [DisplayName("TEXT")]
        public virtual string TEXT { get { return GetStringValue((int)Column.TEXT); } set { } }
        
        /// <summary>
        /// Read as a nullable short, so a NULL Temp gives null; the field's database type has to
        /// fit a 16-bit integer.
        /// </summary>
        [DisplayName("Temp")]
        public virtual short? Temp { get { return this.GetNullableValue<short>((int)Column.Temp); } set { } }


        #endregion [ properties ]

        #region [ static GetList() methods ]

        internal static DataCollection<KORRLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<KORRLegacy>(sql ,cn);
        }

        internal static DataCollection<KORRLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // Joins the condition's text onto the SELECT without adding a separator; a null
            // condition throws NullReferenceException.
            return new DataCollection<KORRLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static KORRLegacy GetByKey(int id, string serie, string marketArea, bool valid, DbConnection cn)
        {
            // Matches all four key parts with an AndCondition. First throws
            // InvalidOperationException when no row matches, and only the first row is returned if
            // duplicates exist.
            return GetList(new AndCondition(new List<IWhereCondition>{new EqualCondition(Column.Id, id),  new EqualCondition(Column.Serie, serie),  new EqualCondition(Column.MarketArea, marketArea),  new EqualCondition(Column.Valid, valid) }.ToArray()), cn).First();
        }
        #endregion [ static GetList() methods ]
    }
}
