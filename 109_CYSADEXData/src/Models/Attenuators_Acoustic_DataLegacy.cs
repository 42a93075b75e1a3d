/*
 * Exposes rows of the Attenuators_Acoustic_Data table as typed, read-only properties on a
 * DataCollectionItem. The SELECT statement is built from the Column enum's names, so each member's
 * numeric value is also that column's position in the result, and every property getter passes
 * that value as an index to a base-class helper. The static GetList overloads pass the query text,
 * optionally followed by a where clause, and a connection to a DataCollection. GetByKey builds an
 * equality condition on Id and takes the first item. Every property setter has an empty body, so
 * assigned values are dropped and getters keep returning what the helpers read.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Linq.Expressions;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Each instance stands for one selected row, and each property maps one-to-one onto a Column
    /// member of the same name. Adding a column therefore means adding both an enum member and a
    /// property that reads at that member's index.
    /// </summary>
    public class Attenuators_Acoustic_DataLegacy : DataCollectionItem
    {
        /// <summary>
        /// Hidden from editor completion by the attribute. It passes nothing to the base class, so
        /// no reader is supplied.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Attenuators_Acoustic_DataLegacy() { }

        /// <summary>
        /// Hidden from editor completion by the attribute. The reader is handed straight to the
        /// base constructor, and the getters below read from it by column index.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Attenuators_Acoustic_DataLegacy(IDataReader rdr) : base(rdr) { }

        /// <summary>
        /// Enum.GetNames returns the names ordered by their values. Because the members use the
        /// default values 0, 1, 2 and so on, this matches declaration order. For example, Id is
        /// column 0, Type is column 1 and Gap is the last column. Giving members explicit values
        /// that break this order would make the getters read the wrong columns. Each name must also
        /// match a real column name, because the names go into the SQL unquoted and unbracketed.
        /// </summary>
        private static string sql = string.Format("select {0} from [Attenuators_Acoustic_Data]",
             string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Member order is the contract between the SELECT list and the getters. Insert or reorder
        /// members only together with their properties, never by assigning numbers by hand.
        /// </summary>
        public enum Column
        {
            Id,
            Type,
            Variant,
            Size,
            x1,
            x2,
            y1,
            y2,
            /// <summary>
            /// K1_LWA to K4_LWA and the K1_Drel to K8_Drel group below are read as nullable
            /// doubles.
            /// </summary>
            K1_LWA,
            K2_LWA,
            K3_LWA,
            K4_LWA,
            K1_Drel,
            K2_Drel,
            K3_Drel,
            K4_Drel,
            K5_Drel,
            K6_Drel,
            K7_Drel,
            K8_Drel,
            /// <summary>
            /// Groups of four columns suffixed a to d repeat for each of the suffixes 63, 125, 250,
            /// 500, 1K, 2K, 4K and 8K. All 32 are read through the non-nullable helper as plain
            /// doubles.
            /// </summary>
            IL_a_63,
            IL_b_63,
            IL_c_63,
            IL_d_63,
            IL_a_125,
            IL_b_125,
            IL_c_125,
            IL_d_125,
            IL_a_250,
            IL_b_250,
            IL_c_250,
            IL_d_250,
            IL_a_500,
            IL_b_500,
            IL_c_500,
            IL_d_500,
            IL_a_1K,
            IL_b_1K,
            IL_c_1K,
            IL_d_1K,
            IL_a_2K,
            IL_b_2K,
            IL_c_2K,
            IL_d_2K,
            IL_a_4K,
            IL_b_4K,
            IL_c_4K,
            IL_d_4K,
            IL_a_8K,
            IL_b_8K,
            IL_c_8K,
            IL_d_8K,
            /// <summary>
            /// Spigot and Gap come last and are both read as nullable doubles.
            /// </summary>
            Spigot,
            Gap,
        }

        /// <summary>
        /// Id is read with the non-nullable helper, so the property is a plain int. GetByKey
        /// filters on this column.
        /// </summary>
        [DisplayName("Id")]
        public virtual int Id
        {
            // Each setter in this class is an empty body. Assigning a value compiles but has no
            // effect, and the getter still returns the value read at the column index.
            set { }
            get { return GetNonNullableValue<int>((int)Column.Id); }
        }

        [DisplayName("Type")]
        public virtual string Type
        {
            set { }
            // Type is read with GetStringValue, while Variant below uses GetNullOrStringValue.
            // These are two different helpers for the two string columns.
            get { return GetStringValue((int)Column.Type); }
        }

        [DisplayName("Variant")]
        public virtual string Variant
        {
            set { }
            // Unlike Type, this column goes through the helper whose name mentions null.
            get { return GetNullOrStringValue((int)Column.Variant); }
        }

        /// <summary>
        /// Size is an int column read as int?, unlike Id, which is read as a plain int.
        /// </summary>
        [DisplayName("Size")]
        public virtual int? Size
        {
            set { }
            get { return GetNullableValue<int>((int)Column.Size); }
        }

        /// <summary>
        /// x1, x2, y1 and y2 all use the same nullable double pattern: the getter casts the Column
        /// member to int and reads that index.
        /// </summary>
        [DisplayName("x1")]
        public virtual double? x1
        {
            set { }
            get { return GetNullableValue<double>((int)Column.x1); }
        }

        [DisplayName("x2")]
        public virtual double? x2
        {
            set { }
            get { return GetNullableValue<double>((int)Column.x2); }
        }

        [DisplayName("y1")]
        public virtual double? y1
        {
            set { }
            get { return GetNullableValue<double>((int)Column.y1); }
        }

        [DisplayName("y2")]
        public virtual double? y2
        {
            set { }
            get { return GetNullableValue<double>((int)Column.y2); }
        }

        /// <summary>
        /// Every getter follows the same pattern. If a property were pointed at the wrong Column
        /// member, it would silently return another column's value, because only the index links
        /// them.
        /// </summary>
        [DisplayName("K1_LWA")]
        public virtual double? K1_LWA
        {
            set { }
            get { return GetNullableValue<double>((int)Column.K1_LWA); }
        }

        [DisplayName("K2_LWA")]
        public virtual double? K2_LWA
        {
            set { }
            get { return GetNullableValue<double>((int)Column.K2_LWA); }
        }

        [DisplayName("K3_LWA")]
        public virtual double? K3_LWA
        {
            set { }
            get { return GetNullableValue<double>((int)Column.K3_LWA); }
        }

        [DisplayName("K4_LWA")]
        public virtual double? K4_LWA
        {
            set { }
            get { return GetNullableValue<double>((int)Column.K4_LWA); }
        }

        /// <summary>
        /// The nullable K_Drel group spans eight consecutive members, from K1_Drel to K8_Drel.
        /// </summary>
        [DisplayName("K1_Drel")]
        public virtual double? K1_Drel
        {
            set { }
            get { return GetNullableValue<double>((int)Column.K1_Drel); }
        }

        [DisplayName("K2_Drel")]
        public virtual double? K2_Drel
        {
            set { }
            get { return GetNullableValue<double>((int)Column.K2_Drel); }
        }

        [DisplayName("K3_Drel")]
        public virtual double? K3_Drel
        {
            set { }
            get { return GetNullableValue<double>((int)Column.K3_Drel); }
        }

        [DisplayName("K4_Drel")]
        public virtual double? K4_Drel
        {
            set { }
            get { return GetNullableValue<double>((int)Column.K4_Drel); }
        }

        [DisplayName("K5_Drel")]
        public virtual double? K5_Drel
        {
            set { }
            get { return GetNullableValue<double>((int)Column.K5_Drel); }
        }

        [DisplayName("K6_Drel")]
        public virtual double? K6_Drel
        {
            set { }
            get { return GetNullableValue<double>((int)Column.K6_Drel); }
        }

        [DisplayName("K7_Drel")]
        public virtual double? K7_Drel
        {
            set { }
            get { return GetNullableValue<double>((int)Column.K7_Drel); }
        }

        [DisplayName("K8_Drel")]
        public virtual double? K8_Drel
        {
            set { }
            get { return GetNullableValue<double>((int)Column.K8_Drel); }
        }

        /// <summary>
        /// From here through IL_d_8K, each property uses GetNonNullableValue&lt;double&gt; and
        /// returns double rather than double?. This separates these 32 columns from the nullable K
        /// groups above.
        /// </summary>
        [DisplayName("IL_a_63")]
        public virtual double IL_a_63
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_a_63); }
        }

        [DisplayName("IL_b_63")]
        public virtual double IL_b_63
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_b_63); }
        }

        [DisplayName("IL_c_63")]
        public virtual double IL_c_63
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_c_63); }
        }

        [DisplayName("IL_d_63")]
        public virtual double IL_d_63
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_d_63); }
        }

        [DisplayName("IL_a_125")]
        public virtual double IL_a_125
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_a_125); }
        }

        [DisplayName("IL_b_125")]
        public virtual double IL_b_125
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_b_125); }
        }

        [DisplayName("IL_c_125")]
        public virtual double IL_c_125
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_c_125); }
        }

        [DisplayName("IL_d_125")]
        public virtual double IL_d_125
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_d_125); }
        }

        [DisplayName("IL_a_250")]
        public virtual double IL_a_250
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_a_250); }
        }

        [DisplayName("IL_b_250")]
        public virtual double IL_b_250
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_b_250); }
        }

        [DisplayName("IL_c_250")]
        public virtual double IL_c_250
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_c_250); }
        }

        [DisplayName("IL_d_250")]
        public virtual double IL_d_250
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_d_250); }
        }

        [DisplayName("IL_a_500")]
        public virtual double IL_a_500
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_a_500); }
        }

        [DisplayName("IL_b_500")]
        public virtual double IL_b_500
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_b_500); }
        }

        [DisplayName("IL_c_500")]
        public virtual double IL_c_500
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_c_500); }
        }

        [DisplayName("IL_d_500")]
        public virtual double IL_d_500
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_d_500); }
        }

        [DisplayName("IL_a_1K")]
        public virtual double IL_a_1K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_a_1K); }
        }

        [DisplayName("IL_b_1K")]
        public virtual double IL_b_1K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_b_1K); }
        }

        [DisplayName("IL_c_1K")]
        public virtual double IL_c_1K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_c_1K); }
        }

        [DisplayName("IL_d_1K")]
        public virtual double IL_d_1K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_d_1K); }
        }

        [DisplayName("IL_a_2K")]
        public virtual double IL_a_2K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_a_2K); }
        }

        [DisplayName("IL_b_2K")]
        public virtual double IL_b_2K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_b_2K); }
        }

        [DisplayName("IL_c_2K")]
        public virtual double IL_c_2K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_c_2K); }
        }

        [DisplayName("IL_d_2K")]
        public virtual double IL_d_2K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_d_2K); }
        }

        [DisplayName("IL_a_4K")]
        public virtual double IL_a_4K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_a_4K); }
        }

        [DisplayName("IL_b_4K")]
        public virtual double IL_b_4K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_b_4K); }
        }

        [DisplayName("IL_c_4K")]
        public virtual double IL_c_4K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_c_4K); }
        }

        [DisplayName("IL_d_4K")]
        public virtual double IL_d_4K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_d_4K); }
        }

        [DisplayName("IL_a_8K")]
        public virtual double IL_a_8K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_a_8K); }
        }

        [DisplayName("IL_b_8K")]
        public virtual double IL_b_8K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_b_8K); }
        }

        [DisplayName("IL_c_8K")]
        public virtual double IL_c_8K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_c_8K); }
        }

        [DisplayName("IL_d_8K")]
        public virtual double IL_d_8K
        {
            set { }
            get { return GetNonNullableValue<double>((int)Column.IL_d_8K); }
        }

        /// <summary>
        /// Spigot and Gap return to the nullable double pattern used for the K columns.
        /// </summary>
        [DisplayName("Spigot")]
        public virtual double? Spigot
        {
            set { }
            get { return GetNullableValue<double>((int)Column.Spigot); }
        }

        [DisplayName("Gap")]
        public virtual double? Gap
        {
            set { }
            get { return GetNullableValue<double>((int)Column.Gap); }
        }

        /// <summary>
        /// Returns a DataCollection over the full, unfiltered query on the given connection. No
        /// condition is appended, so every row the query returns is included.
        /// </summary>
        internal static DataCollection<Attenuators_Acoustic_DataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<Attenuators_Acoustic_DataLegacy>(sql, cn);
        }

        /// <summary>
        /// Appends the condition's query text to the SELECT statement. A null whereCondition throws
        /// before any collection is created.
        /// </summary>
        internal static DataCollection<Attenuators_Acoustic_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // No space or keyword is inserted between the table name and the condition text.
            // Whatever ToQuery returns is placed directly after the closing bracket of the table
            // name.
            return new DataCollection<Attenuators_Acoustic_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Looks up a single row by Id through the filtered GetList overload. First() throws when
        /// no row matches, and when several rows share the Id it returns whichever one the
        /// collection yields first.
        /// </summary>
        internal static Attenuators_Acoustic_DataLegacy GetByKey(int id, DbConnection cn)
        {
            // The single EqualCondition on Column.Id is wrapped in a one-element list. That list
            // is converted to an array for AndCondition, so the AND combines just this one
            // condition.
            return GetList(new AndCondition(new List<IWhereCondition>() {
				new EqualCondition((Column.Id), id)}.ToArray()), cn).First();
        }
    }
}
