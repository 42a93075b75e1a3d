/*
 * Maps rows of the WeatherLouvres_Data table to read-only objects with sixty-three properties. A
 * single select statement is built from the Column enum and passed with a connection to a
 * DataCollection, optionally followed by a condition's query text. Each property reads its value
 * from the current row through a base-class helper, using its enum member's value as the ordinal.
 * Because Enum.GetNames lists names in value order, the enum values, select-list positions and
 * reader ordinals coincide. A new column needs an enum member at the next position and a property
 * reading that member. Setters accept and discard values, so the row data cannot be changed
 * through these objects.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Data.Common;

namespace CYSADEX.Data.Models
{
    public class WeatherLouvres_DataLegacy : DataCollectionItem
    {
        /// <summary>
        /// Values run from 0 to 62 with no gaps, each equal to the member's position in the select
        /// list. Id and the text fields take 0 to 6, and the numeric columns fill 7 to 62.
        /// </summary>
        public enum Column
        {
            Id = 0,
            Type = 1,
            Variant = 2,
            Installation = 3,
            Install_type = 4,
            Wiremesh = 5,
            Option = 6,
            Blade_size = 7,
            Gap = 8,
            Nn1 = 9,
            Nn2 = 10,
            Nn3 = 11,
            Nn4 = 12,
            Zeta_a = 13,
            Zeta_b = 14,
            Zeta_c = 15,
            Zeta_f = 16,
            Zeta_f2 = 17,
            /// <summary>
            /// Five K members per suffix, with suffixes in the order 63, 125, 250, 500, 1K, 2K, 4K,
            /// 8K, LwA, starting at 18. So K&lt;k&gt;_&lt;suffix&gt; sits at 18 + 5 × suffix index
            /// + (k − 1). For K3_500, suffix index 3 gives 18 + 15 + 2 = 35; for K5_LwA, index 8
            /// gives 18 + 40 + 4 = 62.
            /// </summary>
            K1_63 = 18,
            K2_63 = 19,
            K3_63 = 20,
            K4_63 = 21,
            K5_63 = 22,
            K1_125 = 23,
            K2_125 = 24,
            K3_125 = 25,
            K4_125 = 26,
            K5_125 = 27,
            K1_250 = 28,
            K2_250 = 29,
            K3_250 = 30,
            K4_250 = 31,
            K5_250 = 32,
            K1_500 = 33,
            K2_500 = 34,
            K3_500 = 35,
            K4_500 = 36,
            K5_500 = 37,
            K1_1K = 38,
            K2_1K = 39,
            K3_1K = 40,
            K4_1K = 41,
            K5_1K = 42,
            K1_2K = 43,
            K2_2K = 44,
            K3_2K = 45,
            K4_2K = 46,
            K5_2K = 47,
            K1_4K = 48,
            K2_4K = 49,
            K3_4K = 50,
            K4_4K = 51,
            K5_4K = 52,
            K1_8K = 53,
            K2_8K = 54,
            K3_8K = 55,
            K4_8K = 56,
            K5_8K = 57,
            /// <summary>
            /// The LwA group is the last block, 58 to 62, so a new enum member must take 63 to keep
            /// positions and ordinals equal.
            /// </summary>
            K1_LwA = 58,
            K2_LwA = 59,
            K3_LwA = 60,
            K4_LwA = 61,
            K5_LwA = 62,
        }

        /// <summary>
        /// The query is built once per type from the enum. For example, the start is "select [Id],
        /// [Type], [Variant], ... [K5_LwA] from [WeatherLouvres_Data]". Column names are inserted in
        /// brackets, so an enum name such as Option is read as a column.
        /// </summary>
        private static string sql = string.Format("select {0} from [WeatherLouvres_Data]", string.Join(", ", Enum.GetNames(typeof(Column)).Select(n => "[" + n + "]")));

        /// <summary>
        /// EditorBrowsable with Never hides both constructors from code completion in editors. They
        /// stay public and callable.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public WeatherLouvres_DataLegacy() { }

        /// <summary>
        /// Passes the reader to the base class; the getters later read by ordinal through base
        /// helpers, so the reader's columns must come in the order of the query built above.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public WeatherLouvres_DataLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

        /// <summary>
        /// DisplayName supplies the label that component-model consumers such as grids show. Here
        /// each label equals the property name.
        /// </summary>
        [DisplayName("Id")]
        public virtual int Id
        {
            // Id is the only numeric column read as non-nullable. Every numeric property from
            // Blade_size onward returns double? instead.
            get { return GetNonNullableValue<int>((int)Column.Id); }
            // The empty setter discards the assigned value. Writes through binding therefore do
            // not change what the getter returns.
            set { }
        }

        [DisplayName("Type")]
        public virtual string Type
        {
            // Type is read with GetStringValue, while Variant, Installation, Install_type,
            // Wiremesh and Option use GetNullOrStringValue. The text columns thus pass through two
            // different helpers.
            get { return GetStringValue((int)Column.Type); }
            set { }
        }

        [DisplayName("Variant")]
        public virtual string Variant
        {
            get { return GetNullOrStringValue((int)Column.Variant); }
            set { }
        }

        [DisplayName("Installation")]
        public virtual string Installation
        {
            get { return GetNullOrStringValue((int)Column.Installation); }
            set { }
        }

        [DisplayName("Install_type")]
        public virtual string Install_type
        {
            get { return GetNullOrStringValue((int)Column.Install_type); }
            set { }
        }

        [DisplayName("Wiremesh")]
        public virtual string Wiremesh
        {
            get { return GetNullOrStringValue((int)Column.Wiremesh); }
            set { }
        }

        [DisplayName("Option")]
        public virtual string Option
        {
            get { return GetNullOrStringValue((int)Column.Option); }
            set { }
        }

        [DisplayName("Blade_size")]
        public virtual double? Blade_size
        {
            // From here to the end, each property returns double?. Callers must handle a null
            // result, for example with a null check or GetValueOrDefault, before doing arithmetic.
            get { return GetNullableValue<double>((int)Column.Blade_size); }
            set { }
        }

        [DisplayName("Gap")]
        public virtual double? Gap
        {
            get { return GetNullableValue<double>((int)Column.Gap); }
            set { }
        }

        [DisplayName("Nn1")]
        public virtual double? Nn1
        {
            // Nn1 through Nn4 take ordinals 9 to 12, directly after Gap at 8.
            get { return GetNullableValue<double>((int)Column.Nn1); }
            set { }
        }

        [DisplayName("Nn2")]
        public virtual double? Nn2
        {
            get { return GetNullableValue<double>((int)Column.Nn2); }
            set { }
        }

        [DisplayName("Nn3")]
        public virtual double? Nn3
        {
            get { return GetNullableValue<double>((int)Column.Nn3); }
            set { }
        }

        [DisplayName("Nn4")]
        public virtual double? Nn4
        {
            get { return GetNullableValue<double>((int)Column.Nn4); }
            set { }
        }

        [DisplayName("Zeta_a")]
        public virtual double? Zeta_a
        {
            // The Zeta group spans ordinals 13 to 17. Zeta_f2 at 17 is the last member before the
            // K groups begin at 18.
            get { return GetNullableValue<double>((int)Column.Zeta_a); }
            set { }
        }

        [DisplayName("Zeta_b")]
        public virtual double? Zeta_b
        {
            get { return GetNullableValue<double>((int)Column.Zeta_b); }
            set { }
        }

        [DisplayName("Zeta_c")]
        public virtual double? Zeta_c
        {
            get { return GetNullableValue<double>((int)Column.Zeta_c); }
            set { }
        }

        [DisplayName("Zeta_f")]
        public virtual double? Zeta_f
        {
            get { return GetNullableValue<double>((int)Column.Zeta_f); }
            set { }
        }

        [DisplayName("Zeta_f2")]
        public virtual double? Zeta_f2
        {
            get { return GetNullableValue<double>((int)Column.Zeta_f2); }
            set { }
        }

        [DisplayName("K1_63")]
        public virtual double? K1_63
        {
            // First member of the first K group: 18 + 5 × 0 + 0 = 18.
            get { return GetNullableValue<double>((int)Column.K1_63); }
            set { }
        }

        [DisplayName("K2_63")]
        public virtual double? K2_63
        {
            get { return GetNullableValue<double>((int)Column.K2_63); }
            set { }
        }

        [DisplayName("K3_63")]
        public virtual double? K3_63
        {
            get { return GetNullableValue<double>((int)Column.K3_63); }
            set { }
        }

        [DisplayName("K4_63")]
        public virtual double? K4_63
        {
            get { return GetNullableValue<double>((int)Column.K4_63); }
            set { }
        }

        [DisplayName("K5_63")]
        public virtual double? K5_63
        {
            get { return GetNullableValue<double>((int)Column.K5_63); }
            set { }
        }

        [DisplayName("K1_125")]
        public virtual double? K1_125
        {
            // K1_125 opens the second group: 18 + 5 × 1 + 0 = 23.
            get { return GetNullableValue<double>((int)Column.K1_125); }
            set { }
        }

        [DisplayName("K2_125")]
        public virtual double? K2_125
        {
            get { return GetNullableValue<double>((int)Column.K2_125); }
            set { }
        }

        [DisplayName("K3_125")]
        public virtual double? K3_125
        {
            get { return GetNullableValue<double>((int)Column.K3_125); }
            set { }
        }

        [DisplayName("K4_125")]
        public virtual double? K4_125
        {
            get { return GetNullableValue<double>((int)Column.K4_125); }
            set { }
        }

        [DisplayName("K5_125")]
        public virtual double? K5_125
        {
            get { return GetNullableValue<double>((int)Column.K5_125); }
            set { }
        }

        [DisplayName("K1_250")]
        public virtual double? K1_250
        {
            // All K columns share the type double?. A getter that named a neighbouring enum member
            // would compile and return the adjacent column's value without any error.
            get { return GetNullableValue<double>((int)Column.K1_250); }
            set { }
        }

        [DisplayName("K2_250")]
        public virtual double? K2_250
        {
            get { return GetNullableValue<double>((int)Column.K2_250); }
            set { }
        }

        [DisplayName("K3_250")]
        public virtual double? K3_250
        {
            get { return GetNullableValue<double>((int)Column.K3_250); }
            set { }
        }

        [DisplayName("K4_250")]
        public virtual double? K4_250
        {
            get { return GetNullableValue<double>((int)Column.K4_250); }
            set { }
        }

        [DisplayName("K5_250")]
        public virtual double? K5_250
        {
            get { return GetNullableValue<double>((int)Column.K5_250); }
            set { }
        }

        [DisplayName("K1_500")]
        public virtual double? K1_500
        {
            get { return GetNullableValue<double>((int)Column.K1_500); }
            set { }
        }

        [DisplayName("K2_500")]
        public virtual double? K2_500
        {
            get { return GetNullableValue<double>((int)Column.K2_500); }
            set { }
        }

        [DisplayName("K3_500")]
        public virtual double? K3_500
        {
            get { return GetNullableValue<double>((int)Column.K3_500); }
            set { }
        }

        [DisplayName("K4_500")]
        public virtual double? K4_500
        {
            get { return GetNullableValue<double>((int)Column.K4_500); }
            set { }
        }

        [DisplayName("K5_500")]
        public virtual double? K5_500
        {
            get { return GetNullableValue<double>((int)Column.K5_500); }
            set { }
        }

        [DisplayName("K1_1K")]
        public virtual double? K1_1K
        {
            // K1_1K is at suffix index 4, so 18 + 20 + 0 = 38. The 1K block then runs to K5_1K at
            // 42.
            get { return GetNullableValue<double>((int)Column.K1_1K); }
            set { }
        }

        [DisplayName("K2_1K")]
        public virtual double? K2_1K
        {
            get { return GetNullableValue<double>((int)Column.K2_1K); }
            set { }
        }

        [DisplayName("K3_1K")]
        public virtual double? K3_1K
        {
            get { return GetNullableValue<double>((int)Column.K3_1K); }
            set { }
        }

        [DisplayName("K4_1K")]
        public virtual double? K4_1K
        {
            get { return GetNullableValue<double>((int)Column.K4_1K); }
            set { }
        }

        [DisplayName("K5_1K")]
        public virtual double? K5_1K
        {
            get { return GetNullableValue<double>((int)Column.K5_1K); }
            set { }
        }

        [DisplayName("K1_2K")]
        public virtual double? K1_2K
        {
            get { return GetNullableValue<double>((int)Column.K1_2K); }
            set { }
        }

        [DisplayName("K2_2K")]
        public virtual double? K2_2K
        {
            get { return GetNullableValue<double>((int)Column.K2_2K); }
            set { }
        }

        [DisplayName("K3_2K")]
        public virtual double? K3_2K
        {
            get { return GetNullableValue<double>((int)Column.K3_2K); }
            set { }
        }

        [DisplayName("K4_2K")]
        public virtual double? K4_2K
        {
            get { return GetNullableValue<double>((int)Column.K4_2K); }
            set { }
        }

        [DisplayName("K5_2K")]
        public virtual double? K5_2K
        {
            get { return GetNullableValue<double>((int)Column.K5_2K); }
            set { }
        }

        [DisplayName("K1_4K")]
        public virtual double? K1_4K
        {
            // K1_4K is at suffix index 6: 18 + 30 + 0 = 48.
            get { return GetNullableValue<double>((int)Column.K1_4K); }
            set { }
        }

        [DisplayName("K2_4K")]
        public virtual double? K2_4K
        {
            get { return GetNullableValue<double>((int)Column.K2_4K); }
            set { }
        }

        [DisplayName("K3_4K")]
        public virtual double? K3_4K
        {
            get { return GetNullableValue<double>((int)Column.K3_4K); }
            set { }
        }

        [DisplayName("K4_4K")]
        public virtual double? K4_4K
        {
            get { return GetNullableValue<double>((int)Column.K4_4K); }
            set { }
        }

        [DisplayName("K5_4K")]
        public virtual double? K5_4K
        {
            get { return GetNullableValue<double>((int)Column.K5_4K); }
            set { }
        }

        [DisplayName("K1_8K")]
        public virtual double? K1_8K
        {
            get { return GetNullableValue<double>((int)Column.K1_8K); }
            set { }
        }

        [DisplayName("K2_8K")]
        public virtual double? K2_8K
        {
            get { return GetNullableValue<double>((int)Column.K2_8K); }
            set { }
        }

        [DisplayName("K3_8K")]
        public virtual double? K3_8K
        {
            get { return GetNullableValue<double>((int)Column.K3_8K); }
            set { }
        }

        [DisplayName("K4_8K")]
        public virtual double? K4_8K
        {
            get { return GetNullableValue<double>((int)Column.K4_8K); }
            set { }
        }

        [DisplayName("K5_8K")]
        public virtual double? K5_8K
        {
            get { return GetNullableValue<double>((int)Column.K5_8K); }
            set { }
        }

        [DisplayName("K1_LwA")]
        public virtual double? K1_LwA
        {
            // K1_LwA is at suffix index 8: 18 + 40 + 0 = 58.
            get { return GetNullableValue<double>((int)Column.K1_LwA); }
            set { }
        }

        [DisplayName("K2_LwA")]
        public virtual double? K2_LwA
        {
            get { return GetNullableValue<double>((int)Column.K2_LwA); }
            set { }
        }

        [DisplayName("K3_LwA")]
        public virtual double? K3_LwA
        {
            get { return GetNullableValue<double>((int)Column.K3_LwA); }
            set { }
        }

        [DisplayName("K4_LwA")]
        public virtual double? K4_LwA
        {
            get { return GetNullableValue<double>((int)Column.K4_LwA); }
            set { }
        }

        [DisplayName("K5_LwA")]
        public virtual double? K5_LwA
        {
            get { return GetNullableValue<double>((int)Column.K5_LwA); }
            set { }
        }
        /// <summary>
        /// Returns every row of WeatherLouvres_Data with all sixty-three columns. The table name is
        /// not schema-qualified, so the connection's default schema decides which table is read.
        /// </summary>
        static internal DataCollection<WeatherLouvres_DataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<WeatherLouvres_DataLegacy>(sql, cn);
        }

        static internal DataCollection<WeatherLouvres_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is concatenated straight after "[WeatherLouvres_Data]", so it
            // must begin with a space or another separator. A null whereCondition throws
            // NullReferenceException when ToQuery is called.
            return new DataCollection<WeatherLouvres_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }
    }
}
