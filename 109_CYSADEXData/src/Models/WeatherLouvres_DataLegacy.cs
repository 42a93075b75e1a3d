/*
 * Represents rows of the WeatherLouvres_Data table as objects with 63 properties. Each property is
 * fetched from the current row by the ordinal of a same-named member of the nested Column enum.
 * That enum also generates the select list of the static query once per type, so property, enum
 * member and selected column stay aligned by position. Id is the only non-nullable value, the text
 * columns come next, and every double column is nullable. The GetList overloads run the query,
 * optionally with a condition's text appended, through a DataCollection on the caller's
 * connection.
 */
using System;
using System.Linq;
using System.Data;
using CYSADEX.Data;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataCollections;
using System.ComponentModel;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

using CYSADEX.Data.Utils;
namespace CYSADEX.Data.Models
{
    // <summary>
    // Generated from WeatherLouvres_Data
    // </summary>
    public class WeatherLouvres_DataLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public WeatherLouvres_DataLegacy()
            : base() { }
        /// <summary>
        /// Hands the reader to DataCollectionItem. The getters never touch it directly and only
        /// pass a Column ordinal to the base helpers, so the reader's columns must follow the order
        /// of the generated select list.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public WeatherLouvres_DataLegacy(IDataReader rdr)
            : base(rdr) { }
        #region Column Properties

        /// <summary>
        /// Ordinal 0, and the only value in this class read through GetNonNullableValue, so Id is
        /// an int that cannot be null.
        /// </summary>
        [DisplayName("Id")]
        public virtual int Id
        {
            get
            {
                // The cast is needed because the base helpers take a plain index; Column.Id
                // becomes 0.
                return GetNonNullableValue<int>((int)Column.Id);
            }
            // The setter ignores its value, so assigning any property in this class leaves the
            // getter's result unchanged.
            set
            { }
        }

        /// <summary>
        /// Type, at ordinal 1, is the only text column read with GetStringValue; Variant through
        /// Option, ordinals 2 to 6, go through GetNullOrStringValue instead.
        /// </summary>
        [DisplayName("Type")]
        public virtual string Type
        {
            get
            {
                return GetStringValue((int)Column.Type);
            }
            set
            { }
        }

        [DisplayName("Variant")]
        public virtual string Variant
        {
            get
            {
                return GetNullOrStringValue((int)Column.Variant);
            }
            set
            { }
        }

        /// <summary>
        /// Installation and Install_type are distinct columns at ordinals 3 and 4; the underscore
        /// in Install_type is part of the name that goes into the select list.
        /// </summary>
        [DisplayName("Installation")]
        public virtual string Installation
        {
            get
            {
                return GetNullOrStringValue((int)Column.Installation);
            }
            set
            { }
        }

        [DisplayName("Install_type")]
        public virtual string Install_type
        {
            get
            {
                return GetNullOrStringValue((int)Column.Install_type);
            }
            set
            { }
        }

        /// <summary>
        /// Wiremesh, ordinal 5, is selected under its bare name, since Enum.GetNames adds no
        /// brackets or quoting.
        /// </summary>
        [DisplayName("Wiremesh")]
        public virtual string Wiremesh
        {
            get
            {
                return GetNullOrStringValue((int)Column.Wiremesh);
            }
            set
            { }
        }

        /// <summary>
        /// Option sits at ordinal 6, the last of the string columns; every property after it is
        /// read as double?.
        /// </summary>
        [DisplayName("Option")]
        public virtual string Option
        {
            get
            {
                return GetNullOrStringValue((int)Column.Option);
            }
            set
            { }
        }

        /// <summary>
        /// First of the nullable doubles, at ordinal 7. GetNullableValue&lt;double&gt; returns
        /// double?, so callers must check HasValue before using it as a number.
        /// </summary>
        [DisplayName("Blade_size")]
        public virtual double? Blade_size
        {
            get
            {
                return GetNullableValue<double>((int)Column.Blade_size);
            }
            set
            { }
        }

        /// <summary>
        /// Gap, ordinal 8, follows the same nullable pattern as Blade_size.
        /// </summary>
        [DisplayName("Gap")]
        public virtual double? Gap
        {
            get
            {
                return GetNullableValue<double>((int)Column.Gap);
            }
            set
            { }
        }

        /// <summary>
        /// Nn1 to Nn4 occupy ordinals 9 to 12, in the order they are declared in Column.
        /// </summary>
        [DisplayName("Nn1")]
        public virtual double? Nn1
        {
            get
            {
                return GetNullableValue<double>((int)Column.Nn1);
            }
            set
            { }
        }

        [DisplayName("Nn2")]
        public virtual double? Nn2
        {
            get
            {
                return GetNullableValue<double>((int)Column.Nn2);
            }
            set
            { }
        }

        [DisplayName("Nn3")]
        public virtual double? Nn3
        {
            get
            {
                return GetNullableValue<double>((int)Column.Nn3);
            }
            set
            { }
        }

        [DisplayName("Nn4")]
        public virtual double? Nn4
        {
            get
            {
                return GetNullableValue<double>((int)Column.Nn4);
            }
            set
            { }
        }

        /// <summary>
        /// The five Zeta columns run from ordinal 13 (Zeta_a) to 17 (Zeta_f2). Zeta_f2 directly
        /// follows Zeta_f, so adding another member between them shifts everything from K1_63 on.
        /// </summary>
        [DisplayName("Zeta_a")]
        public virtual double? Zeta_a
        {
            get
            {
                return GetNullableValue<double>((int)Column.Zeta_a);
            }
            set
            { }
        }

        [DisplayName("Zeta_b")]
        public virtual double? Zeta_b
        {
            get
            {
                return GetNullableValue<double>((int)Column.Zeta_b);
            }
            set
            { }
        }

        [DisplayName("Zeta_c")]
        public virtual double? Zeta_c
        {
            get
            {
                return GetNullableValue<double>((int)Column.Zeta_c);
            }
            set
            { }
        }

        [DisplayName("Zeta_f")]
        public virtual double? Zeta_f
        {
            get
            {
                return GetNullableValue<double>((int)Column.Zeta_f);
            }
            set
            { }
        }

        [DisplayName("Zeta_f2")]
        public virtual double? Zeta_f2
        {
            get
            {
                return GetNullableValue<double>((int)Column.Zeta_f2);
            }
            set
            { }
        }

        /// <summary>
        /// The K columns form nine groups of five, K1 to K5 for each suffix. Group g (0 for _63 up
        /// to 8 for _LwA) and index k (1 to 5) give ordinal 18 + 5g + (k - 1), e.g. K1_63 = 18 and
        /// K5_63 = 22.
        /// </summary>
        [DisplayName("K1_63")]
        public virtual double? K1_63
        {
            get
            {
                return GetNullableValue<double>((int)Column.K1_63);
            }
            set
            { }
        }

        [DisplayName("K2_63")]
        public virtual double? K2_63
        {
            get
            {
                return GetNullableValue<double>((int)Column.K2_63);
            }
            set
            { }
        }

        [DisplayName("K3_63")]
        public virtual double? K3_63
        {
            get
            {
                return GetNullableValue<double>((int)Column.K3_63);
            }
            set
            { }
        }

        [DisplayName("K4_63")]
        public virtual double? K4_63
        {
            get
            {
                return GetNullableValue<double>((int)Column.K4_63);
            }
            set
            { }
        }

        [DisplayName("K5_63")]
        public virtual double? K5_63
        {
            get
            {
                return GetNullableValue<double>((int)Column.K5_63);
            }
            set
            { }
        }

        /// <summary>
        /// K1_125 starts the second group at ordinal 23, i.e. 18 + 5*1 + 0.
        /// </summary>
        [DisplayName("K1_125")]
        public virtual double? K1_125
        {
            get
            {
                return GetNullableValue<double>((int)Column.K1_125);
            }
            set
            { }
        }

        [DisplayName("K2_125")]
        public virtual double? K2_125
        {
            get
            {
                return GetNullableValue<double>((int)Column.K2_125);
            }
            set
            { }
        }

        [DisplayName("K3_125")]
        public virtual double? K3_125
        {
            get
            {
                return GetNullableValue<double>((int)Column.K3_125);
            }
            set
            { }
        }

        [DisplayName("K4_125")]
        public virtual double? K4_125
        {
            get
            {
                return GetNullableValue<double>((int)Column.K4_125);
            }
            set
            { }
        }

        [DisplayName("K5_125")]
        public virtual double? K5_125
        {
            get
            {
                return GetNullableValue<double>((int)Column.K5_125);
            }
            set
            { }
        }

        /// <summary>
        /// Third group, ordinals 28 (K1_250) to 32 (K5_250).
        /// </summary>
        [DisplayName("K1_250")]
        public virtual double? K1_250
        {
            get
            {
                return GetNullableValue<double>((int)Column.K1_250);
            }
            set
            { }
        }

        [DisplayName("K2_250")]
        public virtual double? K2_250
        {
            get
            {
                return GetNullableValue<double>((int)Column.K2_250);
            }
            set
            { }
        }

        [DisplayName("K3_250")]
        public virtual double? K3_250
        {
            get
            {
                return GetNullableValue<double>((int)Column.K3_250);
            }
            set
            { }
        }

        [DisplayName("K4_250")]
        public virtual double? K4_250
        {
            get
            {
                return GetNullableValue<double>((int)Column.K4_250);
            }
            set
            { }
        }

        [DisplayName("K5_250")]
        public virtual double? K5_250
        {
            get
            {
                return GetNullableValue<double>((int)Column.K5_250);
            }
            set
            { }
        }

        /// <summary>
        /// Fourth group: K1_500 is at 33, so K3_500 lands at 18 + 5*3 + 2 = 35.
        /// </summary>
        [DisplayName("K1_500")]
        public virtual double? K1_500
        {
            get
            {
                return GetNullableValue<double>((int)Column.K1_500);
            }
            set
            { }
        }

        [DisplayName("K2_500")]
        public virtual double? K2_500
        {
            get
            {
                return GetNullableValue<double>((int)Column.K2_500);
            }
            set
            { }
        }

        [DisplayName("K3_500")]
        public virtual double? K3_500
        {
            get
            {
                return GetNullableValue<double>((int)Column.K3_500);
            }
            set
            { }
        }

        [DisplayName("K4_500")]
        public virtual double? K4_500
        {
            get
            {
                return GetNullableValue<double>((int)Column.K4_500);
            }
            set
            { }
        }

        [DisplayName("K5_500")]
        public virtual double? K5_500
        {
            get
            {
                return GetNullableValue<double>((int)Column.K5_500);
            }
            set
            { }
        }

        /// <summary>
        /// The suffix changes from a plain number to 1K here, but the layout does not: K1_1K is
        /// ordinal 38.
        /// </summary>
        [DisplayName("K1_1K")]
        public virtual double? K1_1K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K1_1K);
            }
            set
            { }
        }

        [DisplayName("K2_1K")]
        public virtual double? K2_1K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K2_1K);
            }
            set
            { }
        }

        [DisplayName("K3_1K")]
        public virtual double? K3_1K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K3_1K);
            }
            set
            { }
        }

        [DisplayName("K4_1K")]
        public virtual double? K4_1K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K4_1K);
            }
            set
            { }
        }

        [DisplayName("K5_1K")]
        public virtual double? K5_1K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K5_1K);
            }
            set
            { }
        }

        /// <summary>
        /// K1_2K, at 43, begins the sixth group.
        /// </summary>
        [DisplayName("K1_2K")]
        public virtual double? K1_2K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K1_2K);
            }
            set
            { }
        }

        [DisplayName("K2_2K")]
        public virtual double? K2_2K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K2_2K);
            }
            set
            { }
        }

        [DisplayName("K3_2K")]
        public virtual double? K3_2K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K3_2K);
            }
            set
            { }
        }

        [DisplayName("K4_2K")]
        public virtual double? K4_2K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K4_2K);
            }
            set
            { }
        }

        [DisplayName("K5_2K")]
        public virtual double? K5_2K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K5_2K);
            }
            set
            { }
        }

        /// <summary>
        /// Seventh group, ordinals 48 to 52.
        /// </summary>
        [DisplayName("K1_4K")]
        public virtual double? K1_4K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K1_4K);
            }
            set
            { }
        }

        [DisplayName("K2_4K")]
        public virtual double? K2_4K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K2_4K);
            }
            set
            { }
        }

        [DisplayName("K3_4K")]
        public virtual double? K3_4K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K3_4K);
            }
            set
            { }
        }

        [DisplayName("K4_4K")]
        public virtual double? K4_4K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K4_4K);
            }
            set
            { }
        }

        [DisplayName("K5_4K")]
        public virtual double? K5_4K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K5_4K);
            }
            set
            { }
        }

        /// <summary>
        /// K1_8K, at 53, begins the eighth group, and K5_8K ends it at 57.
        /// </summary>
        [DisplayName("K1_8K")]
        public virtual double? K1_8K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K1_8K);
            }
            set
            { }
        }

        [DisplayName("K2_8K")]
        public virtual double? K2_8K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K2_8K);
            }
            set
            { }
        }

        [DisplayName("K3_8K")]
        public virtual double? K3_8K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K3_8K);
            }
            set
            { }
        }

        [DisplayName("K4_8K")]
        public virtual double? K4_8K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K4_8K);
            }
            set
            { }
        }

        [DisplayName("K5_8K")]
        public virtual double? K5_8K
        {
            get
            {
                return GetNullableValue<double>((int)Column.K5_8K);
            }
            set
            { }
        }

        /// <summary>
        /// The _LwA group is the last, at ordinals 58 to 62; K5_LwA has the highest ordinal and is
        /// the last name in the select list.
        /// </summary>
        [DisplayName("K1_LwA")]
        public virtual double? K1_LwA
        {
            get
            {
                return GetNullableValue<double>((int)Column.K1_LwA);
            }
            set
            { }
        }

        [DisplayName("K2_LwA")]
        public virtual double? K2_LwA
        {
            get
            {
                return GetNullableValue<double>((int)Column.K2_LwA);
            }
            set
            { }
        }

        [DisplayName("K3_LwA")]
        public virtual double? K3_LwA
        {
            get
            {
                return GetNullableValue<double>((int)Column.K3_LwA);
            }
            set
            { }
        }

        [DisplayName("K4_LwA")]
        public virtual double? K4_LwA
        {
            get
            {
                return GetNullableValue<double>((int)Column.K4_LwA);
            }
            set
            { }
        }

        [DisplayName("K5_LwA")]
        public virtual double? K5_LwA
        {
            get
            {
                return GetNullableValue<double>((int)Column.K5_LwA);
            }
            set
            { }
        }
        #endregion

        #region Column Enum

        /// <summary>
        /// There are 63 members in total. Enum.GetNames returns them in value order, so the select
        /// list and the int casts in the getters use the same positions. Deleting a member shifts
        /// every ordinal after it, and the query drops that column at the same time.
        /// </summary>
        public enum Column

        {
            Id,
            Type,
            Variant,
            Installation,
            Install_type,
            Wiremesh,
            Option,
            Blade_size,
            Gap,
            Nn1,
            Nn2,
            Nn3,
            Nn4,
            Zeta_a,
            Zeta_b,
            Zeta_c,
            Zeta_f,
            Zeta_f2,
            K1_63,
            K2_63,
            K3_63,
            K4_63,
            K5_63,
            K1_125,
            K2_125,
            K3_125,
            K4_125,
            K5_125,
            K1_250,
            K2_250,
            K3_250,
            K4_250,
            K5_250,
            K1_500,
            K2_500,
            K3_500,
            K4_500,
            K5_500,
            K1_1K,
            K2_1K,
            K3_1K,
            K4_1K,
            K5_1K,
            K1_2K,
            K2_2K,
            K3_2K,
            K4_2K,
            K5_2K,
            K1_4K,
            K2_4K,
            K3_4K,
            K4_4K,
            K5_4K,
            K1_8K,
            K2_8K,
            K3_8K,
            K4_8K,
            K5_8K,
            K1_LwA,
            K2_LwA,
            K3_LwA,
            K4_LwA,
            K5_LwA
        }
        #endregion
        /// <summary>
        /// Unlike the other models' queries, the table name here has no [dbo] prefix, so SQL Server
        /// resolves it against the connection user's default schema. The text starts select Id,
        /// Type, Variant and ends K5_LwA from [WeatherLouvres_Data].
        /// </summary>
        private static string sql = String.Format(
            "select {0} from [WeatherLouvres_Data]"
            , String.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Runs the full query with no filter, so every row of the table is requested.
        /// </summary>
        internal static DataCollection<WeatherLouvres_DataLegacy> GetList(System.Data.Common.DbConnection cn)
        {
            return new DataCollection<WeatherLouvres_DataLegacy>(sql, cn);
        }

        /// <summary>
        /// Passing null throws NullReferenceException at ToQuery before any query runs; the
        /// one-argument overload is the unfiltered path.
        /// </summary>
        internal static DataCollection<WeatherLouvres_DataLegacy> GetList(IWhereCondition whereCondition,
                System.Data.Common.DbConnection cn)
        {
            // The condition's ToQuery text is joined onto the table name with no space added, so
            // it must carry its own leading separator and WHERE for valid SQL.
            return new DataCollection<WeatherLouvres_DataLegacy>(sql + whereCondition.ToQuery(),
                cn);
        }
    }
}
