using CYSADEX.Data;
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
    /// <summary>
    /// Read-only nozzle row. Every property reads its value by enum position, and every setter
    /// discards the assigned value.
    /// </summary>
    public class LNNozzlesLegacy : DataCollectionItem
    {
        // important: leave public (it is used by CopyConstructor)

        // Table DB: ET1_LNNozzles
        // Column DB: Serie
        // Column Type: varchar
        // Column Length: 16
        // Column Description: 
        [DisplayName("Serie")]
        public virtual string Serie { get { return GetStringValue((int)Column.Serie); } set { /* Data are read-only */ } }

        // Table DB: ET1_LNNozzles
        // Column DB: MarketArea
        // Column Type: varchar
        // Column Length: 50
        // Column Description: 
        [DisplayName("MarketArea")]
        public virtual string MarketArea { get { return GetStringValue((int)Column.MarketArea); } set { /* Data are read-only */ } }

        // Valid: not null & default value = true
        // Table DB: ET1_LNNozzles
        // Column DB: Valid
        // Column Type: bit
        // Column Length: 1
        // Column Description: 
        [DisplayName("Valid")]
        public virtual bool Valid { get { return GetNonNullableValue<bool>((int)Column.Valid); } set { /* Data are read-only */ } }

        // Table DB: ET1_LNNozzles
        // Column DB: HXType
        // Column Type: nvarchar
        // Column Length: 3
        // Column Description: 
        [DisplayName("HXType")]
        public virtual string HXType { get { return GetStringValue((int)Column.HXType); } set { /* Data are read-only */ } }

        // Table DB: ET1_LNNozzles
        // Column DB: HXNumber
        // Column Type: nvarchar
        // Column Length: 2
        // Column Description: 
        [DisplayName("HXNumber")]
        public virtual string HXNumber { get { return GetStringValue((int)Column.HXNumber); } set { /* Data are read-only */ } }

        // Table DB: ET1_LNNozzles
        // Column DB: LN
        // Column Type: nvarchar
        // Column Length: 30
        // Column Description: 
        [DisplayName("LN")]
        public virtual string LN { get { return GetStringValue((int)Column.LN); } set { /* Data are read-only */ } }

        // Table DB: ET1_LNNozzles
        // Column DB: xxL1
        // Column Type: varchar
        // Column Length: 3
        // Column Description: 
        [DisplayName("xxL1")]
        public virtual string xxL1 { get { return GetNullOrStringValue((int)Column.xxL1); } set { /* Data are read-only */ } }

        // Table DB: ET1_LNNozzles
        // Column DB: NominalNozzlesCounter
        // Column Type: char
        // Column Length: 1
        // Column Description: 
        [DisplayName("NominalNozzlesCounter")]
        public virtual string NominalNozzlesCounter { get { return GetStringValue((int)Column.NominalNozzlesCounter); } set { /* Data are read-only */ } }

        // Table DB: ET1_LNNozzles
        // Column DB: OptionalNozzlesCounter
        // Column Type: char
        // Column Length: 1
        // Column Description: 
        [DisplayName("OptionalNozzlesCounter")]
        public virtual string OptionalNozzlesCounter { get { return GetStringValue((int)Column.OptionalNozzlesCounter); } set { /* Data are read-only */ } }

        // Spigots: not null & default value = 0
        // Table DB: ET1_LNNozzles
        // Column DB: Spigots
        // Column Type: real
        // Column Length: 4
        // Column Description: 
        [DisplayName("Spigots")]
        public virtual double Spigots { get { return GetNonNullableValue<double>((int)Column.Spigots); } set { /* Data are read-only */ } }

        // SpigotDiameter: not null & default value = 0
        // Table DB: ET1_LNNozzles
        // Column DB: SpigotDiameter
        // Column Type: real
        // Column Length: 4
        // Column Description: 
        [DisplayName("SpigotDiameter")]
        public virtual double SpigotDiameter { get { return GetNonNullableValue<double>((int)Column.SpigotDiameter); } set { /* Data are read-only */ } }

        /// <summary>
        /// Selects the 11 enum names in value order, e.g. "select Serie, MarketArea, Valid, ...,
        /// SpigotDiameter from [dbo].[LNNozzles]". Each name must be an existing column.
        /// </summary>
        private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[LNNozzles]";

        public enum Column // enum used by views 'Legacy_*', leave unchanged (own enums are generated)
        {
            /// <summary>
            /// Must stay 0, because the first selected column has reader index 0. SpigotDiameter is
            /// 10, the last index.
            /// </summary>
            Serie = 0,
            MarketArea,
            Valid,
            HXType,
            HXNumber,
            LN,
            xxL1,
            NominalNozzlesCounter,
            OptionalNozzlesCounter,
            Spigots,
            SpigotDiameter
        }

        internal static DataCollection<LNNozzlesLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<LNNozzlesLegacy>(sql, cn);
        }

        internal static DataCollection<LNNozzlesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // Appended with no separator, so ToQuery must supply its own leading space and WHERE;
            // a null condition throws.
            string query = sql + whereCondition.ToQuery();
            return new DataCollection<LNNozzlesLegacy>(query, cn);
        }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public LNNozzlesLegacy() : base() { }

        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public LNNozzlesLegacy(System.Data.IDataReader rdr) : base(rdr) { }

        internal static LNNozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string hXType, string hXNumber, string lN, DbConnection cn)
        {
            // The key spans six columns, Valid included, so passing valid = false finds only rows
            // marked invalid. First throws InvalidOperationException when no row matches all six
            // values.
            return GetList((new AndCondition(new List<IWhereCondition> { (new EqualCondition(Column.Serie, serie)), (new EqualCondition(Column.MarketArea, marketArea)), (new EqualCondition(Column.Valid, valid)), (new EqualCondition(Column.HXType, hXType)), (new EqualCondition(Column.HXNumber, hXNumber)), (new EqualCondition(Column.LN, lN)) }.ToArray())), cn).First();
        }
    }
}
