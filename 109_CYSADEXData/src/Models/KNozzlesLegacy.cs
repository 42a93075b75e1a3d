/*
 * Maps KNozzles rows to read-only objects, read by ordinal from the Column enum that also names
 * the selected columns. The key combines Serie, MarketArea, Valid, VH and Long. Of the four double
 * fields, only U can come back null. GetList loads all rows or filtered ones, and GetByKey returns
 * one row for a full key.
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
    public class KNozzlesLegacy : DataCollectionItem
    {
        #region [ table information ]

        /// <summary>
        /// Expands to "select Serie, MarketArea, Valid, VH, Long, K, Z, M, G, U from
        /// [dbo].[KNozzles]"; the enum names go into the SQL unquoted.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[KNozzles]" , string.Join(", ", Enum.GetNames(typeof(Column))));

        public enum Column
        {
            Serie = 0,
            MarketArea = 1,
            Valid = 2,
            VH = 3,
            /// <summary>
            /// Long is an ordinary identifier as an enum member, so it needs no escaping here,
            /// unlike the lowercase parameter in GetByKey.
            /// </summary>
            Long = 4,
            K = 5,
            Z = 6,
            M = 7,
            G = 8,
            U = 9,
        }

        #endregion [ table information ]

        #region [ ctr ]

        [EditorBrowsable(EditorBrowsableState.Never)]
        public KNozzlesLegacy() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public KNozzlesLegacy(IDataReader rdr) : base(rdr) { }

        #endregion [ ctr ]

        #region [ properties ]

        //Feld-Eigenschaften

        [DisplayName("Serie")]
        public virtual string Serie { get { return GetStringValue((int)Column.Serie); } set { } }
        
        [DisplayName("MarketArea")]
        public virtual string MarketArea { get { return GetStringValue((int)Column.MarketArea); } set { } }
        
        /// <summary>
        /// Valid and Long are read as non-nullable bools and also act as key parts, so GetByKey
        /// takes them as bool arguments.
        /// </summary>
        [DisplayName("Valid")]
        public virtual bool Valid { get { return this.GetNonNullableValue<bool>((int)Column.Valid); } set { } }
        
        [DisplayName("VH")]
        public virtual string VH { get { return GetStringValue((int)Column.VH); } set { } }
        
        [DisplayName("Long")]
        public virtual bool Long { get { return this.GetNonNullableValue<bool>((int)Column.Long); } set { } }
        
        [DisplayName("K")]
        public virtual double K { get { return this.GetNonNullableValue<double>((int)Column.K); } set { } }
        
        [DisplayName("Z")]
        public virtual double Z { get { return this.GetNonNullableValue<double>((int)Column.Z); } set { } }
        
        [DisplayName("M")]
        public virtual double M { get { return this.GetNonNullableValue<double>((int)Column.M); } set { } }
        
        [DisplayName("G")]
        public virtual double G { get { return this.GetNonNullableValue<double>((int)Column.G); } set { } }
        
        /// <summary>
        /// The only nullable field: a NULL in U gives null, while K, Z, M and G are always read as
        /// plain doubles.
        /// </summary>
        [DisplayName("U")]
        public virtual double? U { get { return this.GetNullableValue<double>((int)Column.U); } set { } }


        #endregion [ properties ]

        #region [ static GetList() methods ]

        internal static DataCollection<KNozzlesLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<KNozzlesLegacy>(sql ,cn);
        }

        internal static DataCollection<KNozzlesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // Appends the condition's query text straight after the table name; a null condition
            // throws NullReferenceException.
            return new DataCollection<KNozzlesLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// The @ prefix lets the parameter use the C# keyword long as its name, matching the Long
        /// column.
        /// </summary>
        internal static KNozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string vH, bool @long, DbConnection cn)
        {
            // Builds five EqualConditions under an AndCondition, so every key part must match.
            // First throws InvalidOperationException when none does and keeps only the first row
            // when several do.
            return GetList(new AndCondition(new List<IWhereCondition>{new EqualCondition(Column.Serie, serie),  new EqualCondition(Column.MarketArea, marketArea),  new EqualCondition(Column.Valid, valid),  new EqualCondition(Column.VH, vH),  new EqualCondition(Column.Long, @long) }.ToArray()), cn).First();
        }
        #endregion [ static GetList() methods ]
    }
}
