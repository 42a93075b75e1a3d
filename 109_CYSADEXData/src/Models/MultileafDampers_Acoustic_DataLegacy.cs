/*
 * Maps rows of the MultileafDampers_Acoustic_Data table to typed read-only properties, one per
 * selected column, and loads them through DataCollection. The Column enum is the single source for
 * both the select list and the cell indexes. GetList runs the generated select, the base reader
 * constructor captures each row, and each getter reads Values at its enum ordinal. Identity and
 * text columns come first, then nullable integer sizes and a long run of nullable double columns,
 * so most reads go through GetNullableValue and give null for NULL cells.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.ComponentModel;
using System.Data.Common;
using System.Linq;

namespace CYSADEX.Data.Models
{
    public class MultileafDampers_Acoustic_DataLegacy : DataCollectionItem
    {
        #region Fields
        /// <summary>
        /// Enum.GetNames lists all 70 names in value order, so the select reads Id at index 0
        /// through K2_LwA_L at index 69.
        /// </summary>
        private static string sql = string.Format("select {0} from [MultileafDampers_Acoustic_Data]", string.Join(", ", Enum.GetNames(typeof(Column))));
        #endregion Fields

        #region Enums
        /// <summary>
        /// Members take implicit values 0 to 69 in declaration order. Each value is both a select
        /// position and a Values index, so a member inserted in the middle moves every later
        /// property onto its new column.
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// Indices 0 to 3 hold the identity and text columns; of these, only Id and Type reject
            /// NULL.
            /// </summary>
            Id,
            Type,
            Variant,
            Installation,
            Hblade,
            /// <summary>
            /// Bmin through Hsteps sit at indices 5 to 10, and like Hblade at 4 they are read as
            /// int?.
            /// </summary>
            Bmin,
            Bmax,
            Bsteps,
            Hmin,
            Hmax,
            Hsteps,
            /// <summary>
            /// From K1_Dp at index 11 to the end, every column is read as double?; K10 and K11 take
            /// indices 14 and 15.
            /// </summary>
            K1_Dp,
            K2_Dp,
            K3_Dp,
            K10,
            K11,
            /// <summary>
            /// Groups of four start here: K1_63 is 16, K1_125 is 20, and each later group starts
            /// four higher, so K1_8K is 44 and K1_LwA is 48.
            /// </summary>
            K1_63,
            K2_63,
            K3_63,
            K4_63,
            K1_125,
            K2_125,
            K3_125,
            K4_125,
            K1_250,
            K2_250,
            K3_250,
            K4_250,
            K1_500,
            K2_500,
            K3_500,
            K4_500,
            K1_1K,
            K2_1K,
            K3_1K,
            K4_1K,
            K1_2K,
            K2_2K,
            K3_2K,
            K4_2K,
            K1_4K,
            K2_4K,
            K3_4K,
            K4_4K,
            K1_8K,
            K2_8K,
            K3_8K,
            K4_8K,
            K1_LwA,
            K2_LwA,
            K3_LwA,
            K4_LwA,
            /// <summary>
            /// Pairs start here: K1_63_L is 52, K2_63_L is 53, and so on through K1_8K_L at 66,
            /// with K1_LwA_L and K2_LwA_L at 68 and 69.
            /// </summary>
            K1_63_L,
            K2_63_L,
            K1_125_L,
            K2_125_L,
            K1_250_L,
            K2_250_L,
            K1_500_L,
            K2_500_L,
            K1_1K_L,
            K2_1K_L,
            K1_2K_L,
            K2_2K_L,
            K1_4K_L,
            K2_4K_L,
            K1_8K_L,
            K2_8K_L,
            K1_LwA_L,
            K2_LwA_L
        };
        #endregion Enums

        #region Constructors
        /// <summary>
        /// Counts the 70 public properties declared here for the list capacity, but leaves Values
        /// empty.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public MultileafDampers_Acoustic_DataLegacy()
        { }

        /// <summary>
        /// The reader must sit on a row returned by the select above, so that field i matches
        /// Column value i.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public MultileafDampers_Acoustic_DataLegacy(System.Data.IDataReader rdr)
            : base(rdr)
        { }
        #endregion Constructors

        #region Properties
        [DisplayName("Id")]
        public virtual int Id
        {
            // A NULL Id throws NoNullAllowedException; an Int64 cell is narrowed to int, and
            // Convert.ToInt32 throws OverflowException outside the Int32 range.
            get => GetNonNullableValue<int>((int)Column.Id);
            // The setter discards the value, and every other setter in this class does too; reads
            // always come from the row captured at construction.
            set { }
        }

        [DisplayName("Type")]
        public virtual string Type
        {
            // GetStringValue throws for NULL and returns Convert.ToString text for any other cell,
            // so a numeric Type cell of 3 becomes "3".
            get => GetStringValue((int)Column.Type);
            set { }
        }

        [DisplayName("Variant")]
        public virtual string Variant
        {
            // Variant and Installation use GetNullOrStringValue, so a NULL cell returns null
            // instead of throwing.
            get => GetNullOrStringValue((int)Column.Variant);
            set { }
        }

        [DisplayName("Installation")]
        public virtual string Installation
        {
            get => GetNullOrStringValue((int)Column.Installation);
            set { }
        }

        [DisplayName("Hblade")]
        public virtual int? Hblade
        {
            // A NULL cell gives null; any other value goes through GetValue's Int64-to-int
            // narrowing.
            get => GetNullableValue<int>((int)Column.Hblade);
            set { }
        }

        [DisplayName("Bmin")]
        public virtual int? Bmin
        {
            // Bmin, Bmax, Bsteps, Hmin, Hmax and Hsteps follow the same nullable int rule at
            // indices 5 to 10.
            get => GetNullableValue<int>((int)Column.Bmin);
            set { }
        }

        [DisplayName("Bmax")]
        public virtual int? Bmax
        {
            get => GetNullableValue<int>((int)Column.Bmax);
            set { }
        }

        [DisplayName("Bsteps")]
        public virtual int? Bsteps
        {
            get => GetNullableValue<int>((int)Column.Bsteps);
            set { }
        }

        [DisplayName("Hmin")]
        public virtual int? Hmin
        {
            get => GetNullableValue<int>((int)Column.Hmin);
            set { }
        }

        [DisplayName("Hmax")]
        public virtual int? Hmax
        {
            get => GetNullableValue<int>((int)Column.Hmax);
            set { }
        }

        [DisplayName("Hsteps")]
        public virtual int? Hsteps
        {
            get => GetNullableValue<int>((int)Column.Hsteps);
            set { }
        }

        [DisplayName("K1_Dp")]
        public virtual double? K1_Dp
        {
            // The first double column. A float cell is widened, an Int64 cell such as 3 becomes
            // 3.0 through ChangeType, and a string cell "0.25" is parsed with invariant culture to
            // 0.25.
            get => GetNullableValue<double>((int)Column.K1_Dp);
            set { }
        }

        [DisplayName("K2_Dp")]
        public virtual double? K2_Dp
        {
            get => GetNullableValue<double>((int)Column.K2_Dp);
            set { }
        }

        [DisplayName("K3_Dp")]
        public virtual double? K3_Dp
        {
            get => GetNullableValue<double>((int)Column.K3_Dp);
            set { }
        }

        [DisplayName("K10")]
        public virtual double? K10
        {
            // Reads index 14; K11 below reads 15, the last column before the groups of four.
            get => GetNullableValue<double>((int)Column.K10);
            set { }
        }

        [DisplayName("K11")]
        public virtual double? K11
        {
            get => GetNullableValue<double>((int)Column.K11);
            set { }
        }

        [DisplayName("K1_63")]
        public virtual double? K1_63
        {
            // Reads index 16, the first member of the first group of four.
            get => GetNullableValue<double>((int)Column.K1_63);
            set { }
        }

        [DisplayName("K2_63")]
        public virtual double? K2_63
        {
            get => GetNullableValue<double>((int)Column.K2_63);
            set { }
        }

        [DisplayName("K3_63")]
        public virtual double? K3_63
        {
            get => GetNullableValue<double>((int)Column.K3_63);
            set { }
        }

        [DisplayName("K4_63")]
        public virtual double? K4_63
        {
            get => GetNullableValue<double>((int)Column.K4_63);
            set { }
        }

        [DisplayName("K1_125")]
        public virtual double? K1_125
        {
            // Reads index 20; each later K1 of a group of four sits four higher.
            get => GetNullableValue<double>((int)Column.K1_125);
            set { }
        }

        [DisplayName("K2_125")]
        public virtual double? K2_125
        {
            get => GetNullableValue<double>((int)Column.K2_125);
            set { }
        }

        [DisplayName("K3_125")]
        public virtual double? K3_125
        {
            get => GetNullableValue<double>((int)Column.K3_125);
            set { }
        }

        [DisplayName("K4_125")]
        public virtual double? K4_125
        {
            get => GetNullableValue<double>((int)Column.K4_125);
            set { }
        }

        [DisplayName("K1_250")]
        public virtual double? K1_250
        {
            get => GetNullableValue<double>((int)Column.K1_250);
            set { }
        }

        [DisplayName("K2_250")]
        public virtual double? K2_250
        {
            get => GetNullableValue<double>((int)Column.K2_250);
            set { }
        }

        [DisplayName("K3_250")]
        public virtual double? K3_250
        {
            get => GetNullableValue<double>((int)Column.K3_250);
            set { }
        }

        [DisplayName("K4_250")]
        public virtual double? K4_250
        {
            get => GetNullableValue<double>((int)Column.K4_250);
            set { }
        }

        [DisplayName("K1_500")]
        public virtual double? K1_500
        {
            get => GetNullableValue<double>((int)Column.K1_500);
            set { }
        }

        [DisplayName("K2_500")]
        public virtual double? K2_500
        {
            get => GetNullableValue<double>((int)Column.K2_500);
            set { }
        }

        [DisplayName("K3_500")]
        public virtual double? K3_500
        {
            get => GetNullableValue<double>((int)Column.K3_500);
            set { }
        }

        [DisplayName("K4_500")]
        public virtual double? K4_500
        {
            get => GetNullableValue<double>((int)Column.K4_500);
            set { }
        }

        [DisplayName("K1_1K")]
        public virtual double? K1_1K
        {
            // Reads index 32; the K2 to K4 members of this group follow at 33 to 35.
            get => GetNullableValue<double>((int)Column.K1_1K);
            set { }
        }

        [DisplayName("K2_1K")]
        public virtual double? K2_1K
        {
            get => GetNullableValue<double>((int)Column.K2_1K);
            set { }
        }

        [DisplayName("K3_1K")]
        public virtual double? K3_1K
        {
            get => GetNullableValue<double>((int)Column.K3_1K);
            set { }
        }

        [DisplayName("K4_1K")]
        public virtual double? K4_1K
        {
            get => GetNullableValue<double>((int)Column.K4_1K);
            set { }
        }

        [DisplayName("K1_2K")]
        public virtual double? K1_2K
        {
            get => GetNullableValue<double>((int)Column.K1_2K);
            set { }
        }

        [DisplayName("K2_2K")]
        public virtual double? K2_2K
        {
            get => GetNullableValue<double>((int)Column.K2_2K);
            set { }
        }

        [DisplayName("K3_2K")]
        public virtual double? K3_2K
        {
            get => GetNullableValue<double>((int)Column.K3_2K);
            set { }
        }

        [DisplayName("K4_2K")]
        public virtual double? K4_2K
        {
            get => GetNullableValue<double>((int)Column.K4_2K);
            set { }
        }

        [DisplayName("K1_4K")]
        public virtual double? K1_4K
        {
            get => GetNullableValue<double>((int)Column.K1_4K);
            set { }
        }

        [DisplayName("K2_4K")]
        public virtual double? K2_4K
        {
            get => GetNullableValue<double>((int)Column.K2_4K);
            set { }
        }

        [DisplayName("K3_4K")]
        public virtual double? K3_4K
        {
            get => GetNullableValue<double>((int)Column.K3_4K);
            set { }
        }

        [DisplayName("K4_4K")]
        public virtual double? K4_4K
        {
            get => GetNullableValue<double>((int)Column.K4_4K);
            set { }
        }

        [DisplayName("K1_8K")]
        public virtual double? K1_8K
        {
            // Reads index 44, the start of the last banded group of four.
            get => GetNullableValue<double>((int)Column.K1_8K);
            set { }
        }

        [DisplayName("K2_8K")]
        public virtual double? K2_8K
        {
            get => GetNullableValue<double>((int)Column.K2_8K);
            set { }
        }

        [DisplayName("K3_8K")]
        public virtual double? K3_8K
        {
            get => GetNullableValue<double>((int)Column.K3_8K);
            set { }
        }

        [DisplayName("K4_8K")]
        public virtual double? K4_8K
        {
            get => GetNullableValue<double>((int)Column.K4_8K);
            set { }
        }

        [DisplayName("K1_LwA")]
        public virtual double? K1_LwA
        {
            // Reads index 48; K2_LwA to K4_LwA take 49 to 51, which closes the groups of four.
            get => GetNullableValue<double>((int)Column.K1_LwA);
            set { }
        }

        [DisplayName("K2_LwA")]
        public virtual double? K2_LwA
        {
            get => GetNullableValue<double>((int)Column.K2_LwA);
            set { }
        }

        [DisplayName("K3_LwA")]
        public virtual double? K3_LwA
        {
            get => GetNullableValue<double>((int)Column.K3_LwA);
            set { }
        }

        [DisplayName("K4_LwA")]
        public virtual double? K4_LwA
        {
            get => GetNullableValue<double>((int)Column.K4_LwA);
            set { }
        }

        [DisplayName("K1_63_L")]
        public virtual double? K1_63_L
        {
            // Reads index 52; from here on each group has two members, so each K1 below is two
            // above the previous one.
            get => GetNullableValue<double>((int)Column.K1_63_L);
            set { }
        }

        [DisplayName("K2_63_L")]
        public virtual double? K2_63_L
        {
            get => GetNullableValue<double>((int)Column.K2_63_L);
            set { }
        }

        [DisplayName("K1_125_L")]
        public virtual double? K1_125_L
        {
            get => GetNullableValue<double>((int)Column.K1_125_L);
            set { }
        }

        [DisplayName("K2_125_L")]
        public virtual double? K2_125_L
        {
            get => GetNullableValue<double>((int)Column.K2_125_L);
            set { }
        }

        [DisplayName("K1_250_L")]
        public virtual double? K1_250_L
        {
            get => GetNullableValue<double>((int)Column.K1_250_L);
            set { }
        }

        [DisplayName("K2_250_L")]
        public virtual double? K2_250_L
        {
            get => GetNullableValue<double>((int)Column.K2_250_L);
            set { }
        }

        [DisplayName("K1_500_L")]
        public virtual double? K1_500_L
        {
            get => GetNullableValue<double>((int)Column.K1_500_L);
            set { }
        }

        [DisplayName("K2_500_L")]
        public virtual double? K2_500_L
        {
            get => GetNullableValue<double>((int)Column.K2_500_L);
            set { }
        }

        [DisplayName("K1_1K_L")]
        public virtual double? K1_1K_L
        {
            // Reads index 60; K2_1K_L below reads 61.
            get => GetNullableValue<double>((int)Column.K1_1K_L);
            set { }
        }

        [DisplayName("K2_1K_L")]
        public virtual double? K2_1K_L
        {
            get => GetNullableValue<double>((int)Column.K2_1K_L);
            set { }
        }

        [DisplayName("K1_2K_L")]
        public virtual double? K1_2K_L
        {
            get => GetNullableValue<double>((int)Column.K1_2K_L);
            set { }
        }

        [DisplayName("K2_2K_L")]
        public virtual double? K2_2K_L
        {
            get => GetNullableValue<double>((int)Column.K2_2K_L);
            set { }
        }

        [DisplayName("K1_4K_L")]
        public virtual double? K1_4K_L
        {
            get => GetNullableValue<double>((int)Column.K1_4K_L);
            set { }
        }

        [DisplayName("K2_4K_L")]
        public virtual double? K2_4K_L
        {
            get => GetNullableValue<double>((int)Column.K2_4K_L);
            set { }
        }

        [DisplayName("K1_8K_L")]
        public virtual double? K1_8K_L
        {
            // Reads index 66, the last banded pair.
            get => GetNullableValue<double>((int)Column.K1_8K_L);
            set { }
        }

        [DisplayName("K2_8K_L")]
        public virtual double? K2_8K_L
        {
            get => GetNullableValue<double>((int)Column.K2_8K_L);
            set { }
        }

        [DisplayName("K1_LwA_L")]
        public virtual double? K1_LwA_L
        {
            // Reads index 68, the first of the final two columns.
            get => GetNullableValue<double>((int)Column.K1_LwA_L);
            set { }
        }

        [DisplayName("K2_LwA_L")]
        public virtual double? K2_LwA_L
        {
            // Reads index 69, the last column. The row must hold all 70 fields, or the Values
            // indexer throws ArgumentOutOfRangeException.
            get => GetNullableValue<double>((int)Column.K2_LwA_L);
            set { }
        }

        #endregion Properties

        #region Static
        /// <summary>
        /// Runs the select with no filter and yields one item per table row.
        /// </summary>
        internal static DataCollection<MultileafDampers_Acoustic_DataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<MultileafDampers_Acoustic_DataLegacy>(sql, cn);
        }

        internal static DataCollection<MultileafDampers_Acoustic_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended directly after "[MultileafDampers_Acoustic_Data]", so
            // it has to supply its own leading space and keyword.
            return new DataCollection<MultileafDampers_Acoustic_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        #endregion Static
    }
}
