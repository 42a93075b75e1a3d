/*
 * Maps rows of [dbo].[QLD_AeroDynamicsData] to read-only objects. Each property reads one column
 * by its Column enum number from the DataCollectionItem base. Most columns are doubles grouped in
 * _MIN, _MAX and _DEF triples; two spigot distances are nullable doubles, and Valid is a bool. The
 * static sql select list is generated from the enum names in value order. GetList and GetByKey
 * hand that query, with an optional appended where clause, to a DataCollection. Unlike the two
 * product wizard models, GetByKey matches Id together with Valid, Serie and MarketArea.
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
    /// <summary>
    /// One row of the table. The class declares no instance fields, and its setters are empty, so a
    /// value changes only by loading another row.
    /// </summary>
    public class QLD_AeroDynamicsDataLegacy : DataCollectionItem
    {
        /// <summary>
        /// Hidden from editor completion. All setup is in the base constructor.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public QLD_AeroDynamicsDataLegacy()
            : base()
        {
        }

        /// <summary>
        /// Passes the reader to the base. The getters then read by the numbers in Column, which
        /// match the column order of sql.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public QLD_AeroDynamicsDataLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

        #region public columns

        /// <summary>
        /// 46 columns, numbered 0 to 45. Each number is both a getter index and a select-list
        /// position; for example, V_MIN = 16 is the 17th name in the query. A new column needs the
        /// next number, 46, plus its own property. Reusing or skipping a number breaks the match
        /// between positions and indexes.
        /// </summary>
        public enum Column
        {
            Id = 0,
            Valid = 1,
            Serie = 2,
            Inlet_type = 3,
            MarketArea = 4,
            BTeilung = 5,
            HTeilung = 6,
            BRand_LB = 7,
            HRand_LB = 8,
            BRand_DB = 9,
            HRand_DB = 10,
            LB_Dist = 11,
            LB_FreeCrossSec = 12,
            ExpLWSpigot = 13,
            WidthDistSpigot = 14,
            DepthDistSpigot = 15,
            V_MIN = 16,
            V_MAX = 17,
            V_DEF = 18,
            VRoom_MIN = 19,
            VRoom_MAX = 20,
            VRoom_DEF = 21,
            TZL_MIN = 22,
            TZL_MAX = 23,
            TZL_DEF = 24,
            TAL_MIN = 25,
            TAL_MAX = 26,
            TAL_DEF = 27,
            q_MIN = 28,
            q_MAX = 29,
            q_DEF = 30,
            trtb_MIN = 31,
            trtb_MAX = 32,
            trtb_DEF = 33,
            RoomSide1_MIN = 34,
            RoomSide1_MAX = 35,
            RoomSide1_DEF = 36,
            RoomSide2_MIN = 37,
            RoomSide2_MAX = 38,
            RoomSide2_DEF = 39,
            RoomHeight_MIN = 40,
            RoomHeight_MAX = 41,
            RoomHeight_DEF = 42,
            TR_MIN = 43,
            TR_MAX = 44,
            TR_DEF = 45
        }

        [DisplayName("Id")]
        public virtual int Id
        {
            get
            {
                // GetByKey never filters on Id alone here; it always adds Valid, Serie and
                // MarketArea to the condition.
                return GetNonNullableValue<int>((int)Column.Id);
            }
            set { }
        }

        [DisplayName("Valid")]
        public virtual bool Valid
        {
            get
            {
                // Read as a non-nullable bool. GetByKey compares it by equality, so passing false
                // finds only rows whose Valid column is false.
                return GetNonNullableValue<bool>((int)Column.Valid);
            }
            set { }
        }

        [DisplayName("Serie")]
        public virtual string Serie
        {
            get
            {
                // Serie, Inlet_type and MarketArea are read with GetStringValue rather than
                // GetNullOrStringValue. Serie and MarketArea are also GetByKey filters.
                return base.GetStringValue((int)Column.Serie);
            }
            set { }
        }

        [DisplayName("Inlet_type")]
        public virtual string Inlet_type
        {
            get
            {
                return base.GetStringValue((int)Column.Inlet_type);
            }
            set { }
        }

        [DisplayName("MarketArea")]
        public virtual string MarketArea
        {
            get
            {
                return base.GetStringValue((int)Column.MarketArea);
            }
            set { }
        }

        [DisplayName("BTeilung")]
        public virtual double BTeilung
        {
            get
            {
                // From BTeilung onward every column is a double. All of them except
                // WidthDistSpigot and DepthDistSpigot go through GetNonNullableValue<double>.
                return GetNonNullableValue<double>((int)Column.BTeilung);
            }
            set { }
        }

        [DisplayName("HTeilung")]
        public virtual double HTeilung
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.HTeilung);
            }
            set { }
        }

        [DisplayName("BRand_LB")]
        public virtual double BRand_LB
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.BRand_LB);
            }
            set { }
        }

        [DisplayName("HRand_LB")]
        public virtual double HRand_LB
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.HRand_LB);
            }
            set { }
        }

        [DisplayName("BRand_DB")]
        public virtual double BRand_DB
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.BRand_DB);
            }
            set { }
        }

        [DisplayName("HRand_DB")]
        public virtual double HRand_DB
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.HRand_DB);
            }
            set { }
        }

        [DisplayName("LB_Dist")]
        public virtual double LB_Dist
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.LB_Dist);
            }
            set { }
        }

        [DisplayName("LB_FreeCrossSec")]
        public virtual double LB_FreeCrossSec
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.LB_FreeCrossSec);
            }
            set { }
        }

        [DisplayName("ExpLWSpigot")]
        public virtual double ExpLWSpigot
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.ExpLWSpigot);
            }
            set { }
        }

        [DisplayName("WidthDistSpigot")]
        public virtual double? WidthDistSpigot
        {
            get
            {
                // Returns double? through GetNullableValue, so callers must handle null here.
                // DepthDistSpigot below is the only other nullable column in the class.
                return GetNullableValue<double>((int)Column.WidthDistSpigot);
            }
            set { }
        }

        [DisplayName("DepthDistSpigot")]
        public virtual double? DepthDistSpigot
        {
            get
            {
                return GetNullableValue<double>((int)Column.DepthDistSpigot);
            }
            set { }
        }

        [DisplayName("V_MIN")]
        public virtual double V_MIN
        {
            get
            {
                // Begins ten triples of _MIN, _MAX and _DEF columns, values 16 to 45: V, VRoom,
                // TZL, TAL, q, trtb, RoomSide1, RoomSide2, RoomHeight and TR. Each is read on its
                // own, and nothing in this class checks that MIN ≤ DEF ≤ MAX.
                return GetNonNullableValue<double>((int)Column.V_MIN);
            }
            set { }
        }

        [DisplayName("V_MAX")]
        public virtual double V_MAX
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.V_MAX);
            }
            set { }
        }

        [DisplayName("V_DEF")]
        public virtual double V_DEF
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.V_DEF);
            }
            set { }
        }

        [DisplayName("VRoom_MIN")]
        public virtual double VRoom_MIN
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.VRoom_MIN);
            }
            set { }
        }

        [DisplayName("VRoom_MAX")]
        public virtual double VRoom_MAX
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.VRoom_MAX);
            }
            set { }
        }

        [DisplayName("VRoom_DEF")]
        public virtual double VRoom_DEF
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.VRoom_DEF);
            }
            set { }
        }

        [DisplayName("TZL_MIN")]
        public virtual double TZL_MIN
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.TZL_MIN);
            }
            set { }
        }

        [DisplayName("TZL_MAX")]
        public virtual double TZL_MAX
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.TZL_MAX);
            }
            set { }
        }

        [DisplayName("TZL_DEF")]
        public virtual double TZL_DEF
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.TZL_DEF);
            }
            set { }
        }

        [DisplayName("TAL_MIN")]
        public virtual double TAL_MIN
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.TAL_MIN);
            }
            set { }
        }

        [DisplayName("TAL_MAX")]
        public virtual double TAL_MAX
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.TAL_MAX);
            }
            set { }
        }

        [DisplayName("TAL_DEF")]
        public virtual double TAL_DEF
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.TAL_DEF);
            }
            set { }
        }

        [DisplayName("q_MIN")]
        public virtual double q_MIN
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.q_MIN);
            }
            set { }
        }

        [DisplayName("q_MAX")]
        public virtual double q_MAX
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.q_MAX);
            }
            set { }
        }

        [DisplayName("q_DEF")]
        public virtual double q_DEF
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.q_DEF);
            }
            set { }
        }

        [DisplayName("trtb_MIN")]
        public virtual double trtb_MIN
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.trtb_MIN);
            }
            set { }
        }

        [DisplayName("trtb_MAX")]
        public virtual double trtb_MAX
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.trtb_MAX);
            }
            set { }
        }

        [DisplayName("trtb_DEF")]
        public virtual double trtb_DEF
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.trtb_DEF);
            }
            set { }
        }

        [DisplayName("RoomSide1_MIN")]
        public virtual double RoomSide1_MIN
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.RoomSide1_MIN);
            }
            set { }
        }

        [DisplayName("RoomSide1_MAX")]
        public virtual double RoomSide1_MAX
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.RoomSide1_MAX);
            }
            set { }
        }

        [DisplayName("RoomSide1_DEF")]
        public virtual double RoomSide1_DEF
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.RoomSide1_DEF);
            }
            set { }
        }

        [DisplayName("RoomSide2_MIN")]
        public virtual double RoomSide2_MIN
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.RoomSide2_MIN);
            }
            set { }
        }

        [DisplayName("RoomSide2_MAX")]
        public virtual double RoomSide2_MAX
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.RoomSide2_MAX);
            }
            set { }
        }

        [DisplayName("RoomSide2_DEF")]
        public virtual double RoomSide2_DEF
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.RoomSide2_DEF);
            }
            set { }
        }

        [DisplayName("RoomHeight_MIN")]
        public virtual double RoomHeight_MIN
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.RoomHeight_MIN);
            }
            set { }
        }

        [DisplayName("RoomHeight_MAX")]
        public virtual double RoomHeight_MAX
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.RoomHeight_MAX);
            }
            set { }
        }

        [DisplayName("RoomHeight_DEF")]
        public virtual double RoomHeight_DEF
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.RoomHeight_DEF);
            }
            set { }
        }

        [DisplayName("TR_MIN")]
        public virtual double TR_MIN
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.TR_MIN);
            }
            set { }
        }

        [DisplayName("TR_MAX")]
        public virtual double TR_MAX
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.TR_MAX);
            }
            set { }
        }

        [DisplayName("TR_DEF")]
        public virtual double TR_DEF
        {
            get
            {
                // TR_DEF is the last column, value 45, and the select list ends with it.
                return GetNonNullableValue<double>((int)Column.TR_DEF);
            }
            set { }
        }

        #endregion

        #region static methods
        /// <summary>
        /// Unlike the product wizard queries, the table name carries the dbo schema. Column names
        /// stay unbracketed. Being a static initializer, the string is computed before the type is
        /// first used, giving "select Id, Valid, Serie, ..., TR_DEF from
        /// [dbo].[QLD_AeroDynamicsData]".
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[QLD_AeroDynamicsData]", string.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<QLD_AeroDynamicsDataLegacy> GetList(DbConnection cn)
        {
            // Unfiltered query with no ORDER BY, so rows come in whatever order the database
            // returns.
            return new DataCollection<QLD_AeroDynamicsDataLegacy>(sql, cn);
        }

        internal static DataCollection<QLD_AeroDynamicsDataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The ToQuery text follows the table name directly and must supply its own WHERE
            // keyword. A null condition throws at the ToQuery call.
            return new DataCollection<QLD_AeroDynamicsDataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static QLD_AeroDynamicsDataLegacy GetByKey(int id, bool valid, string serie, string marketArea, DbConnection cn)
        {
            // All four equalities are ANDed, so a row is returned only when Id, Valid, Serie and
            // MarketArea all match. For example, id 7 with valid false skips a row with Id 7 whose
            // Valid is true. With no match, the LINQ First call throws InvalidOperationException.
            return GetList(new AndCondition(new List<IWhereCondition>() { new EqualCondition(Column.Id, id), new EqualCondition(Column.Valid, valid), new EqualCondition(Column.Serie, serie), new EqualCondition(Column.MarketArea, marketArea) }.ToArray()), cn).First();
        }
        #endregion

    }

}
