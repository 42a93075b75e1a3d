/*
 * Maps three database tables to read-only row classes built on DataCollectionItem. In each class a
 * Column enum does two jobs. Its member names, joined in order, form the select list of a static
 * query string, and its member values are the ordinals that the property getters pass to the base
 * accessors. GetList hands that query and a connection to a DataCollection of the class,
 * optionally with a where clause appended. GetByKey narrows the query by the key columns using an
 * AndCondition of EqualConditions and takes the first row. The properties only read; their setters
 * discard what is assigned.
 */
using System;
using System.ComponentModel;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Data.Common;

namespace CYSADEX.Data.Models {
    /// <summary>
    /// One row of the [dbo].[AWSExt_DID614_CapacityData] table, 44 columns in all. Three string key
    /// columns come first, followed by nullable coefficient and heat-exchanger values, each read by
    /// ordinal through the base class accessors.
    /// </summary>
    public class AWSExt_DID614_CapacityDataLegacy : DataCollectionItem 
    {
        /// <summary>
        /// Parameterless constructor, hidden from editor completion by EditorBrowsableState.Never;
        /// it sets nothing itself.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public AWSExt_DID614_CapacityDataLegacy() {}
        /// <summary>
        /// Passes the data reader to the base DataCollectionItem constructor. The getters later
        /// read by the enum ordinals, so their values only line up when the reader's columns follow
        /// the select list in sql.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public AWSExt_DID614_CapacityDataLegacy(IDataReader rdr) : base(rdr) {}

        /// <summary>
        /// Order matters here. Enum.GetNames returns names sorted by value, which for these
        /// implicit values is declaration order, and each member's value is the ordinal its
        /// property reads: Serie = 0, Nominal_Length = 1, Nozzle = 2, K1_2LC = 3, up to
        /// HEx_Tube_Spacing = 43. Each name is written into the query as it stands, so every member
        /// must name an existing column of the table.
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// Serie, Nominal_Length and Nozzle are the three columns GetByKey filters on, in that
            /// order.
            /// </summary>
            Serie,
            Nominal_Length,
            Nozzle,
            K1_2LC,
            K2_2LC,
            K1_2LH,
            K2_2LH,
            K1_4LC,
            K2_4LC,
            K1_4L,
            K2_4L,
            K3factor_ADC,
            K3factor_Covered_Front,
            K3factor_NN1,
            K3factor_NN2,
            A12L_cooling,
            A22L_cooling,
            x02L_cooling,
            p2L_cooling,
            A12L_heating,
            A22L_heating,
            x02L_heating,
            p2L_heating,
            A14L_cooling,
            A24L_cooling,
            x04L_cooling,
            p4L_cooling,
            A14L_heating,
            A24L_heating,
            x04L_heating,
            p4L_heating,
            /// <summary>
            /// These four tube counts are the only members whose properties read through
            /// GetNullableValue&lt;int&gt; and return int? instead of double?.
            /// </summary>
            HEx_No_off_tubes_Cooling_2Pipe,
            HEx_No_off_tubes_heating_2Pipe,
            HEx_No_off_tubes_Cooling_4Pipe,
            HEx_No_off_tubes_Heating_4Pipe,
            HEx_Finned_width,
            HEx_Finned_Height,
            HEx_Distance_Finned_Lenght,
            HEx_FPI,
            HEx_Geometry,
            HEx_Tube_Inner_Diameter,
            HEx_Tube_Outer_Diameter,
            HEx_Row_Spacing,
            HEx_Tube_Spacing
        }
        /// <summary>
        /// The select list is built from Enum.GetNames in declaration order, so each property's
        /// ordinal below matches its enum member's position.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[AWSExt_DID614_CapacityData]", string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Hands the unfiltered query and the connection to a new DataCollection of this type; no
        /// where clause is added.
        /// </summary>
        internal static DataCollection<AWSExt_DID614_CapacityDataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<AWSExt_DID614_CapacityDataLegacy>(sql, cn);
        }

        /// <summary>
        /// The condition text is concatenated straight after the table name with nothing in
        /// between, so ToQuery's result has to carry its own leading space and keyword. For
        /// example, text starting with " where" gives "... from [dbo].[AWSExt_DID614_CapacityData]
        /// where ...". A null whereCondition throws NullReferenceException at the ToQuery call
        /// before any DataCollection is made.
        /// </summary>
        internal static DataCollection<AWSExt_DID614_CapacityDataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<AWSExt_DID614_CapacityDataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Builds an AndCondition over three EqualConditions, one per key column, and runs it
        /// through the filtered GetList. Through System.Linq's Enumerable.First, a key with no
        /// matching row throws InvalidOperationException rather than returning null. With duplicate
        /// keys, the query has no order by clause, so which matching row comes first is not fixed.
        /// </summary>
        internal static AWSExt_DID614_CapacityDataLegacy GetByKey(string serie, string nominal_Length, string nozzle, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition> { new EqualCondition(Column.Serie, serie), new EqualCondition(Column.Nominal_Length, nominal_Length), new EqualCondition(Column.Nozzle, nozzle),}.ToArray()), cn).First();
        }

        /// <summary>
        /// Key columns are read with GetStringValue. The empty set accessor here and on every
        /// property in this file ignores the assigned value, so assignments have no effect on what
        /// later reads return.
        /// </summary>
        [DisplayName("Serie")]
        public virtual string Serie { get { return GetStringValue((int)Column.Serie); } set { } }
        /// <summary>
        /// Each DisplayName repeats the property name, and that text is what System.ComponentModel
        /// consumers such as property grids or binding show as the caption.
        /// </summary>
        [DisplayName("Nominal_Length")]
        public virtual string Nominal_Length { get { return GetStringValue((int)Column.Nominal_Length); } set { } }
        [DisplayName("Nozzle")]
        public virtual string Nozzle { get { return GetStringValue((int)Column.Nozzle); } set { } }
        /// <summary>
        /// (int)Column.K1_2LC is 3, so this getter reads the fourth column of the select list. Each
        /// property must cast its own enum member, or it silently returns a neighbouring column's
        /// value.
        /// </summary>
        [DisplayName("K1_2LC")]
        public virtual double? K1_2LC { get { return GetNullableValue<double>((int)Column.K1_2LC); } set { } }
        [DisplayName("K2_2LC")]
        public virtual double? K2_2LC { get { return GetNullableValue<double>((int)Column.K2_2LC); } set { } }
        [DisplayName("K1_2LH")]
        public virtual double? K1_2LH { get { return GetNullableValue<double>((int)Column.K1_2LH); } set { } }
        [DisplayName("K2_2LH")]
        public virtual double? K2_2LH { get { return GetNullableValue<double>((int)Column.K2_2LH); } set { } }
        [DisplayName("K1_4LC")]
        public virtual double? K1_4LC { get { return GetNullableValue<double>((int)Column.K1_4LC); } set { } }
        [DisplayName("K2_4LC")]
        public virtual double? K2_4LC { get { return GetNullableValue<double>((int)Column.K2_4LC); } set { } }
        [DisplayName("K1_4L")]
        public virtual double? K1_4L { get { return GetNullableValue<double>((int)Column.K1_4L); } set { } }
        [DisplayName("K2_4L")]
        public virtual double? K2_4L { get { return GetNullableValue<double>((int)Column.K2_4L); } set { } }
        [DisplayName("K3factor_ADC")]
        public virtual double? K3factor_ADC { get { return GetNullableValue<double>((int)Column.K3factor_ADC); } set { } }
        [DisplayName("K3factor_Covered_Front")]
        public virtual double? K3factor_Covered_Front { get { return GetNullableValue<double>((int)Column.K3factor_Covered_Front); } set { } }
        [DisplayName("K3factor_NN1")]
        public virtual double? K3factor_NN1 { get { return GetNullableValue<double>((int)Column.K3factor_NN1); } set { } }
        [DisplayName("K3factor_NN2")]
        public virtual double? K3factor_NN2 { get { return GetNullableValue<double>((int)Column.K3factor_NN2); } set { } }
        /// <summary>
        /// The A1/A2/x0/p groups repeat for 2L and 4L and for cooling and heating, covering
        /// ordinals 15 to 30 in steps of four per group.
        /// </summary>
        [DisplayName("A12L_cooling")]
        public virtual double? A12L_cooling { get { return GetNullableValue<double>((int)Column.A12L_cooling); } set { } }
        [DisplayName("A22L_cooling")]
        public virtual double? A22L_cooling { get { return GetNullableValue<double>((int)Column.A22L_cooling); } set { } }
        [DisplayName("x02L_cooling")]
        public virtual double? x02L_cooling { get { return GetNullableValue<double>((int)Column.x02L_cooling); } set { } }
        [DisplayName("p2L_cooling")]
        public virtual double? p2L_cooling { get { return GetNullableValue<double>((int)Column.p2L_cooling); } set { } }
        [DisplayName("A12L_heating")]
        public virtual double? A12L_heating { get { return GetNullableValue<double>((int)Column.A12L_heating); } set { } }
        [DisplayName("A22L_heating")]
        public virtual double? A22L_heating { get { return GetNullableValue<double>((int)Column.A22L_heating); } set { } }
        [DisplayName("x02L_heating")]
        public virtual double? x02L_heating { get { return GetNullableValue<double>((int)Column.x02L_heating); } set { } }
        [DisplayName("p2L_heating")]
        public virtual double? p2L_heating { get { return GetNullableValue<double>((int)Column.p2L_heating); } set { } }
        [DisplayName("A14L_cooling")]
        public virtual double? A14L_cooling { get { return GetNullableValue<double>((int)Column.A14L_cooling); } set { } }
        [DisplayName("A24L_cooling")]
        public virtual double? A24L_cooling { get { return GetNullableValue<double>((int)Column.A24L_cooling); } set { } }
        [DisplayName("x04L_cooling")]
        public virtual double? x04L_cooling { get { return GetNullableValue<double>((int)Column.x04L_cooling); } set { } }
        [DisplayName("p4L_cooling")]
        public virtual double? p4L_cooling { get { return GetNullableValue<double>((int)Column.p4L_cooling); } set { } }
        [DisplayName("A14L_heating")]
        public virtual double? A14L_heating { get { return GetNullableValue<double>((int)Column.A14L_heating); } set { } }
        [DisplayName("A24L_heating")]
        public virtual double? A24L_heating { get { return GetNullableValue<double>((int)Column.A24L_heating); } set { } }
        [DisplayName("x04L_heating")]
        public virtual double? x04L_heating { get { return GetNullableValue<double>((int)Column.x04L_heating); } set { } }
        [DisplayName("p4L_heating")]
        public virtual double? p4L_heating { get { return GetNullableValue<double>((int)Column.p4L_heating); } set { } }
        /// <summary>
        /// Ordinals 31 to 34; these are the only int? properties in the class, read with
        /// GetNullableValue&lt;int&gt; while the surrounding values use double.
        /// </summary>
        [DisplayName("HEx_No_off_tubes_Cooling_2Pipe")]
        public virtual int? HEx_No_off_tubes_Cooling_2Pipe { get { return GetNullableValue<int>((int)Column.HEx_No_off_tubes_Cooling_2Pipe); } set { } }
        [DisplayName("HEx_No_off_tubes_heating_2Pipe")]
        public virtual int? HEx_No_off_tubes_heating_2Pipe { get { return GetNullableValue<int>((int)Column.HEx_No_off_tubes_heating_2Pipe); } set { } }
        [DisplayName("HEx_No_off_tubes_Cooling_4Pipe")]
        public virtual int? HEx_No_off_tubes_Cooling_4Pipe { get { return GetNullableValue<int>((int)Column.HEx_No_off_tubes_Cooling_4Pipe); } set { } }
        [DisplayName("HEx_No_off_tubes_Heating_4Pipe")]
        public virtual int? HEx_No_off_tubes_Heating_4Pipe { get { return GetNullableValue<int>((int)Column.HEx_No_off_tubes_Heating_4Pipe); } set { } }
        [DisplayName("HEx_Finned_width")]
        public virtual double? HEx_Finned_width { get { return GetNullableValue<double>((int)Column.HEx_Finned_width); } set { } }
        [DisplayName("HEx_Finned_Height")]
        public virtual double? HEx_Finned_Height { get { return GetNullableValue<double>((int)Column.HEx_Finned_Height); } set { } }
        [DisplayName("HEx_Distance_Finned_Lenght")]
        public virtual double? HEx_Distance_Finned_Lenght { get { return GetNullableValue<double>((int)Column.HEx_Distance_Finned_Lenght); } set { } }
        [DisplayName("HEx_FPI")]
        public virtual double? HEx_FPI { get { return GetNullableValue<double>((int)Column.HEx_FPI); } set { } }
        /// <summary>
        /// HEx_Geometry is the only string outside the key columns, and it is read through
        /// GetNullOrStringValue rather than the GetStringValue used for Serie, Nominal_Length and
        /// Nozzle.
        /// </summary>
        [DisplayName("HEx_Geometry")]
        public virtual string HEx_Geometry { get { return GetNullOrStringValue((int)Column.HEx_Geometry); } set { } }
        [DisplayName("HEx_Tube_Inner_Diameter")]
        public virtual double? HEx_Tube_Inner_Diameter { get { return GetNullableValue<double>((int)Column.HEx_Tube_Inner_Diameter); } set { } }
        [DisplayName("HEx_Tube_Outer_Diameter")]
        public virtual double? HEx_Tube_Outer_Diameter { get { return GetNullableValue<double>((int)Column.HEx_Tube_Outer_Diameter); } set { } }
        [DisplayName("HEx_Row_Spacing")]
        public virtual double? HEx_Row_Spacing { get { return GetNullableValue<double>((int)Column.HEx_Row_Spacing); } set { } }
        /// <summary>
        /// Last member, ordinal 43. A column appended to the enum would get ordinal 44, enter the
        /// select list automatically, and still need its own property casting that new member.
        /// </summary>
        [DisplayName("HEx_Tube_Spacing")]
        public virtual double? HEx_Tube_Spacing { get { return GetNullableValue<double>((int)Column.HEx_Tube_Spacing); } set { } }
    }
    /// <summary>
    /// One row of [dbo].[AWSExt_DID614_KoeffizientenVFL2], 40 columns in all, keyed by Serie and
    /// Size. It holds K1/K2/K3 triples for the suffixes 63 through 8k and for LwA, then eleven
    /// Raste values, and every non-key value is read as a nullable double.
    /// </summary>
    public class AWSExt_DID614_KoeffizientenVFL2Legacy : DataCollectionItem 
    {
        /// <summary>
        /// Parameterless constructor, hidden from editor completion; it sets nothing itself.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public AWSExt_DID614_KoeffizientenVFL2Legacy() {}
        /// <summary>
        /// Hands the reader to DataCollectionItem; getter ordinals assume its columns follow the
        /// select list in sql.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public AWSExt_DID614_KoeffizientenVFL2Legacy(IDataReader rdr) : base(rdr) {}

        /// <summary>
        /// Same ordinal scheme as the capacity class: Serie = 0, Size = 1, then triples starting at
        /// 2 + 3 × the suffix position. So K1_63 = 2, K1_125 = 5, K1_8k = 23 and K1_LwA = 26,
        /// followed by Raste01 = 29 through Raste11 = 39.
        /// </summary>
        public enum Column
        {
            Serie,
            Size,
            K1_63,
            K2_63,
            K3_63,
            K1_125,
            K2_125,
            K3_125,
            K1_250,
            K2_250,
            K3_250,
            K1_500,
            K2_500,
            K3_500,
            K1_1k,
            K2_1k,
            K3_1k,
            K1_2k,
            K2_2k,
            K3_2k,
            K1_4k,
            K2_4k,
            K3_4k,
            K1_8k,
            K2_8k,
            K3_8k,
            K1_LwA,
            K2_LwA,
            K3_LwA,
            Raste01,
            Raste02,
            Raste03,
            Raste04,
            Raste05,
            Raste06,
            Raste07,
            Raste08,
            Raste09,
            Raste10,
            Raste11
        }
        /// <summary>
        /// Expands to "select Serie, Size, K1_63, K2_63, ... Raste11 from
        /// [dbo].[AWSExt_DID614_KoeffizientenVFL2]". Being static, it is built once for the type
        /// and shared by both GetList overloads.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[AWSExt_DID614_KoeffizientenVFL2]", string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Hands the unfiltered query and the connection to a new DataCollection of this type.
        /// </summary>
        internal static DataCollection<AWSExt_DID614_KoeffizientenVFL2Legacy> GetList(DbConnection cn)
        {
            return new DataCollection<AWSExt_DID614_KoeffizientenVFL2Legacy>(sql, cn);
        }

        /// <summary>
        /// Appends ToQuery's text directly after the table name, so the condition must supply its
        /// own leading space and keyword; a null condition throws at the ToQuery call.
        /// </summary>
        internal static DataCollection<AWSExt_DID614_KoeffizientenVFL2Legacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<AWSExt_DID614_KoeffizientenVFL2Legacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Filters on Serie then Size, each through an EqualCondition on its Column member, and
        /// returns the first row of the result. Via Enumerable.First, no match throws instead of
        /// returning null, and the query's lack of ordering leaves the choice among duplicate
        /// matches unfixed.
        /// </summary>
        internal static AWSExt_DID614_KoeffizientenVFL2Legacy GetByKey(string serie, string size, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition> { new EqualCondition(Column.Serie, serie), new EqualCondition(Column.Size, size),}.ToArray()), cn).First();
        }

        /// <summary>
        /// The two key properties read ordinals 0 and 1 as strings, matching the two GetByKey
        /// parameters.
        /// </summary>
        [DisplayName("Serie")]
        public virtual string Serie { get { return GetStringValue((int)Column.Serie); } set { } }
        [DisplayName("Size")]
        public virtual string Size { get { return GetStringValue((int)Column.Size); } set { } }
        /// <summary>
        /// For each suffix the three properties read consecutive ordinals; here 2, 3 and 4 for the
        /// 63 triple.
        /// </summary>
        [DisplayName("K1_63")]
        public virtual double? K1_63 { get { return GetNullableValue<double>((int)Column.K1_63); } set { } }
        [DisplayName("K2_63")]
        public virtual double? K2_63 { get { return GetNullableValue<double>((int)Column.K2_63); } set { } }
        [DisplayName("K3_63")]
        public virtual double? K3_63 { get { return GetNullableValue<double>((int)Column.K3_63); } set { } }
        [DisplayName("K1_125")]
        public virtual double? K1_125 { get { return GetNullableValue<double>((int)Column.K1_125); } set { } }
        [DisplayName("K2_125")]
        public virtual double? K2_125 { get { return GetNullableValue<double>((int)Column.K2_125); } set { } }
        [DisplayName("K3_125")]
        public virtual double? K3_125 { get { return GetNullableValue<double>((int)Column.K3_125); } set { } }
        [DisplayName("K1_250")]
        public virtual double? K1_250 { get { return GetNullableValue<double>((int)Column.K1_250); } set { } }
        [DisplayName("K2_250")]
        public virtual double? K2_250 { get { return GetNullableValue<double>((int)Column.K2_250); } set { } }
        [DisplayName("K3_250")]
        public virtual double? K3_250 { get { return GetNullableValue<double>((int)Column.K3_250); } set { } }
        [DisplayName("K1_500")]
        public virtual double? K1_500 { get { return GetNullableValue<double>((int)Column.K1_500); } set { } }
        [DisplayName("K2_500")]
        public virtual double? K2_500 { get { return GetNullableValue<double>((int)Column.K2_500); } set { } }
        [DisplayName("K3_500")]
        public virtual double? K3_500 { get { return GetNullableValue<double>((int)Column.K3_500); } set { } }
        [DisplayName("K1_1k")]
        public virtual double? K1_1k { get { return GetNullableValue<double>((int)Column.K1_1k); } set { } }
        [DisplayName("K2_1k")]
        public virtual double? K2_1k { get { return GetNullableValue<double>((int)Column.K2_1k); } set { } }
        [DisplayName("K3_1k")]
        public virtual double? K3_1k { get { return GetNullableValue<double>((int)Column.K3_1k); } set { } }
        [DisplayName("K1_2k")]
        public virtual double? K1_2k { get { return GetNullableValue<double>((int)Column.K1_2k); } set { } }
        [DisplayName("K2_2k")]
        public virtual double? K2_2k { get { return GetNullableValue<double>((int)Column.K2_2k); } set { } }
        [DisplayName("K3_2k")]
        public virtual double? K3_2k { get { return GetNullableValue<double>((int)Column.K3_2k); } set { } }
        [DisplayName("K1_4k")]
        public virtual double? K1_4k { get { return GetNullableValue<double>((int)Column.K1_4k); } set { } }
        [DisplayName("K2_4k")]
        public virtual double? K2_4k { get { return GetNullableValue<double>((int)Column.K2_4k); } set { } }
        [DisplayName("K3_4k")]
        public virtual double? K3_4k { get { return GetNullableValue<double>((int)Column.K3_4k); } set { } }
        [DisplayName("K1_8k")]
        public virtual double? K1_8k { get { return GetNullableValue<double>((int)Column.K1_8k); } set { } }
        [DisplayName("K2_8k")]
        public virtual double? K2_8k { get { return GetNullableValue<double>((int)Column.K2_8k); } set { } }
        [DisplayName("K3_8k")]
        public virtual double? K3_8k { get { return GetNullableValue<double>((int)Column.K3_8k); } set { } }
        /// <summary>
        /// The LwA triple sits at ordinals 26 to 28, after the eight suffix triples.
        /// </summary>
        [DisplayName("K1_LwA")]
        public virtual double? K1_LwA { get { return GetNullableValue<double>((int)Column.K1_LwA); } set { } }
        [DisplayName("K2_LwA")]
        public virtual double? K2_LwA { get { return GetNullableValue<double>((int)Column.K2_LwA); } set { } }
        [DisplayName("K3_LwA")]
        public virtual double? K3_LwA { get { return GetNullableValue<double>((int)Column.K3_LwA); } set { } }
        /// <summary>
        /// Raste01 to Raste11 occupy ordinals 29 to 39, the tail of the select list.
        /// </summary>
        [DisplayName("Raste01")]
        public virtual double? Raste01 { get { return GetNullableValue<double>((int)Column.Raste01); } set { } }
        [DisplayName("Raste02")]
        public virtual double? Raste02 { get { return GetNullableValue<double>((int)Column.Raste02); } set { } }
        [DisplayName("Raste03")]
        public virtual double? Raste03 { get { return GetNullableValue<double>((int)Column.Raste03); } set { } }
        [DisplayName("Raste04")]
        public virtual double? Raste04 { get { return GetNullableValue<double>((int)Column.Raste04); } set { } }
        [DisplayName("Raste05")]
        public virtual double? Raste05 { get { return GetNullableValue<double>((int)Column.Raste05); } set { } }
        [DisplayName("Raste06")]
        public virtual double? Raste06 { get { return GetNullableValue<double>((int)Column.Raste06); } set { } }
        [DisplayName("Raste07")]
        public virtual double? Raste07 { get { return GetNullableValue<double>((int)Column.Raste07); } set { } }
        [DisplayName("Raste08")]
        public virtual double? Raste08 { get { return GetNullableValue<double>((int)Column.Raste08); } set { } }
        [DisplayName("Raste09")]
        public virtual double? Raste09 { get { return GetNullableValue<double>((int)Column.Raste09); } set { } }
        [DisplayName("Raste10")]
        public virtual double? Raste10 { get { return GetNullableValue<double>((int)Column.Raste10); } set { } }
        [DisplayName("Raste11")]
        public virtual double? Raste11 { get { return GetNullableValue<double>((int)Column.Raste11); } set { } }
    }
    /// <summary>
    /// One row of [dbo].[AWSExt_PKV2], keyed by Serie and BeamWidth, with ten numeric columns f1a
    /// through f4p that are read as plain double, not double?.
    /// </summary>
    public class AWSExt_PKV2Legacy : DataCollectionItem 
    {
        /// <summary>
        /// Parameterless constructor, hidden from editor completion; it sets nothing itself.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public AWSExt_PKV2Legacy() {}
        /// <summary>
        /// Hands the reader to DataCollectionItem; getter ordinals assume its columns follow the
        /// select list in sql.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public AWSExt_PKV2Legacy(IDataReader rdr) : base(rdr) {}

        /// <summary>
        /// Twelve members: Serie = 0, BeamWidth = 1, then f1a = 2 through f4p = 11. The names go
        /// into the select list as written, so each must name an existing column of the table.
        /// </summary>
        public enum Column
        {
            Serie,
            BeamWidth,
            f1a,
            f1b,
            f2c,
            f2d,
            f2e,
            f3m,
            f4A1,
            f4A2,
            f4Re0,
            f4p
        }
        /// <summary>
        /// Expands to "select Serie, BeamWidth, f1a, f1b, f2c, f2d, f2e, f3m, f4A1, f4A2, f4Re0,
        /// f4p from [dbo].[AWSExt_PKV2]", built once when the type is initialized.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[AWSExt_PKV2]", string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Hands the unfiltered query and the connection to a new DataCollection of this type.
        /// </summary>
        internal static DataCollection<AWSExt_PKV2Legacy> GetList(DbConnection cn)
        {
            return new DataCollection<AWSExt_PKV2Legacy>(sql, cn);
        }

        /// <summary>
        /// ToQuery's text follows the table name with no separator added, so it must start with its
        /// own spacing and keyword.
        /// </summary>
        internal static DataCollection<AWSExt_PKV2Legacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<AWSExt_PKV2Legacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Matches Serie and BeamWidth with an AndCondition and takes the first row. Via
        /// Enumerable.First, no match throws rather than returning null, and duplicates are
        /// resolved by whatever row order the database returns.
        /// </summary>
        internal static AWSExt_PKV2Legacy GetByKey(string serie, string beamWidth, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition> { new EqualCondition(Column.Serie, serie), new EqualCondition(Column.BeamWidth, beamWidth),}.ToArray()), cn).First();
        }

        /// <summary>
        /// Both key columns are strings read through GetStringValue at ordinals 0 and 1.
        /// </summary>
        [DisplayName("Serie")]
        public virtual string Serie { get { return GetStringValue((int)Column.Serie); } set { } }
        [DisplayName("BeamWidth")]
        public virtual string BeamWidth { get { return GetStringValue((int)Column.BeamWidth); } set { } }
        /// <summary>
        /// Unlike the other two classes, these getters use GetNonNullableValue&lt;double&gt; and
        /// return double, so the property type has no null state to report for these columns.
        /// </summary>
        [DisplayName("f1a")]
        public virtual double f1a { get { return GetNonNullableValue<double>((int)Column.f1a); } set { } }
        [DisplayName("f1b")]
        public virtual double f1b { get { return GetNonNullableValue<double>((int)Column.f1b); } set { } }
        [DisplayName("f2c")]
        public virtual double f2c { get { return GetNonNullableValue<double>((int)Column.f2c); } set { } }
        [DisplayName("f2d")]
        public virtual double f2d { get { return GetNonNullableValue<double>((int)Column.f2d); } set { } }
        [DisplayName("f2e")]
        public virtual double f2e { get { return GetNonNullableValue<double>((int)Column.f2e); } set { } }
        [DisplayName("f3m")]
        public virtual double f3m { get { return GetNonNullableValue<double>((int)Column.f3m); } set { } }
        [DisplayName("f4A1")]
        public virtual double f4A1 { get { return GetNonNullableValue<double>((int)Column.f4A1); } set { } }
        [DisplayName("f4A2")]
        public virtual double f4A2 { get { return GetNonNullableValue<double>((int)Column.f4A2); } set { } }
        [DisplayName("f4Re0")]
        public virtual double f4Re0 { get { return GetNonNullableValue<double>((int)Column.f4Re0); } set { } }
        /// <summary>
        /// f4p reads ordinal 11, the last column of the select list.
        /// </summary>
        [DisplayName("f4p")]
        public virtual double f4p { get { return GetNonNullableValue<double>((int)Column.f4p); } set { } }
    }
}
