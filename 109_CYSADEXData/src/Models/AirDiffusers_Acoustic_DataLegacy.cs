/*
 * Exposes one row of the AirDiffusers_Acoustic_Data table as a read-only object whose properties
 * take each value from the base DataCollectionItem by column ordinal. The nested Column enum
 * drives both the select list and those ordinals. The static query lists the enum names in value
 * order, so the column at position n in a row is the one whose enum value is n. The GetList
 * overloads wrap that query, with or without appended condition text, in a DataCollection on the
 * caller's connection, and GetByKey narrows it to one Id. Property setters accept assignments and
 * discard them.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Class AirDiffusers_Acoustic_DataLegacy.
    /// </summary>
    public class AirDiffusers_Acoustic_DataLegacy : DataCollectionItem
    {
        #region Properties

        /// <summary>
        /// Id.
        /// </summary>
		[DisplayName("Id")]
        public virtual int Id
        {
            get 
            { 
                // Casts the enum member to its int value, here 0, which is the position of Id in
                // the generated select list; the non-nullable accessor returns a plain int.
                return GetNonNullableValue<int>((int)Column.Id); 
            }
            // Empty setter, as on every property in this class: assigning Id changes nothing, and
            // the next read returns the value the getter finds by ordinal again.
            set { }
        }
        /// <summary>
        /// Ordercode.
        /// </summary>
		[DisplayName("Ordercode")]
        public virtual string Ordercode
        {
            get 
            { 
                // Ordercode, Variant, SpigotSize and ConnectionFront go through
                // GetNullOrStringValue, while the other text columns use GetStringValue; switching
                // the accessor for a column changes what callers receive for it.
                return GetNullOrStringValue((int)Column.Ordercode); 
            }
            set { }
        }
        /// <summary>
        /// Type.
        /// </summary>
		[DisplayName("Type")]
        public virtual string Type
        {
            get 
            { 
                // Type is ordinal 2. Enum.GetNames orders names by value, not by declaration
                // order, so moving an enum member is harmless but renumbering one shifts which
                // column each later getter reads.
                return GetStringValue((int)Column.Type); 
            }
            set { }
        }
        /// <summary>
        /// Variant.
        /// </summary>
		[DisplayName("Variant")]
        public virtual string Variant
        {
            get 
            { 
                return GetNullOrStringValue((int)Column.Variant); 
            }
            set { }
        }
        /// <summary>
        /// Size.
        /// </summary>
		[DisplayName("Size")]
        public virtual string Size
        {
            get 
            { 
                return GetStringValue((int)Column.Size); 
            }
            set { }
        }
        /// <summary>
        /// SupplyReturn.
        /// </summary>
		[DisplayName("SupplyReturn")]
        public virtual string SupplyReturn
        {
            get 
            { 
                return GetStringValue((int)Column.SupplyReturn); 
            }
            set { }
        }
        /// <summary>
        /// BladesSupplyMode.
        /// </summary>
		[DisplayName("BladesSupplyMode")]
        public virtual string BladesSupplyMode
        {
            get 
            { 
                return GetStringValue((int)Column.BladesSupplyMode); 
            }
            set { }
        }
        /// <summary>
        /// SpigotSize.
        /// </summary>
		[DisplayName("SpigotSize")]
        public virtual string SpigotSize
        {
            get 
            { 
                return GetNullOrStringValue((int)Column.SpigotSize); 
            }
            set { }
        }
        /// <summary>
        /// ThrottleNozzleDamper.
        /// </summary>
		[DisplayName("ThrottleNozzleDamper")]
        public virtual string ThrottleNozzleDamper
        {
            get 
            { 
                return GetStringValue((int)Column.ThrottleNozzleDamper); 
            }
            set { }
        }
        /// <summary>
        /// AeffPerSquaremeter.
        /// </summary>
		[DisplayName("AeffPerSquaremeter")]
        public virtual double? AeffPerSquaremeter
        {
            get 
            { 
                // Typed double? and read with GetNullableValue<double>, unlike the K columns,
                // which are non-nullable doubles; CValRefPressure at ordinal 12 is the only other
                // nullable numeric column here.
                return GetNullableValue<double>((int)Column.AeffPerSquaremeter); 
            }
            set { }
        }
        /// <summary>
        /// Connection.
        /// </summary>
		[DisplayName("Connection")]
        public virtual string Connection
        {
            get 
            { 
                return GetStringValue((int)Column.Connection); 
            }
            set { }
        }
        /// <summary>
        /// SpigotBoxCode.
        /// </summary>
		[DisplayName("SpigotBoxCode")]
        public virtual string SpigotBoxCode
        {
            get 
            { 
                return GetStringValue((int)Column.SpigotBoxCode); 
            }
            set { }
        }
        /// <summary>
        /// CValRefPressure.
        /// </summary>
		[DisplayName("CValRefPressure")]
        public virtual double? CValRefPressure
        {
            get 
            { 
                // Because this is double?, arithmetic lifts: any expression with a null operand
                // yields null, and reading .Value when it has no value throws
                // InvalidOperationException.
                return GetNullableValue<double>((int)Column.CValRefPressure); 
            }
            set { }
        }
        /// <summary>
        /// ConnectionFront.
        /// </summary>
		[DisplayName("ConnectionFront")]
        public virtual string ConnectionFront
        {
            get 
            { 
                // ConnectionFront at ordinal 13 uses GetNullOrStringValue, whereas Connection at
                // ordinal 10 uses GetStringValue, so the two text columns are read differently.
                return GetNullOrStringValue((int)Column.ConnectionFront); 
            }
            set { }
        }
        /// <summary>
        /// Category.
        /// </summary>
		[DisplayName("Category")]
        public virtual int Category
        {
            get 
            { 
                // Category is read as a non-nullable int at ordinal 14, with the same accessor Id
                // and Active use.
                return GetNonNullableValue<int>((int)Column.Category); 
            }
            set { }
        }
        /// <summary>
        /// OffsetDeltaL.
        /// </summary>
		[DisplayName("OffsetDeltaL")]
        public virtual double OffsetDeltaL
        {
            get 
            { 
                // OffsetDeltaL and every K1/K2 member after it, ordinals 15 to 35, are
                // non-nullable doubles.
                return GetNonNullableValue<double>((int)Column.OffsetDeltaL); 
            }
            set { }
        }
        /// <summary>
        /// K1DeltaP.
        /// </summary>
		[DisplayName("K1DeltaP")]
        public virtual double K1DeltaP
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K1DeltaP); 
            }
            set { }
        }
        /// <summary>
        /// K2DeltaP.
        /// </summary>
		[DisplayName("K2DeltaP")]
        public virtual double K2DeltaP
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K2DeltaP); 
            }
            set { }
        }
        /// <summary>
        /// K1_63.
        /// </summary>
		[DisplayName("K1_63")]
        public virtual double K1_63
        {
            get 
            { 
                // Example of the mapping: K1_63 has enum value 18, so it is the nineteenth name in
                // the select list and the nineteenth column of each row read.
                return GetNonNullableValue<double>((int)Column.K1_63); 
            }
            set { }
        }
        /// <summary>
        /// K2_63.
        /// </summary>
		[DisplayName("K2_63")]
        public virtual double K2_63
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K2_63); 
            }
            set { }
        }
        /// <summary>
        /// K1_125.
        /// </summary>
		[DisplayName("K1_125")]
        public virtual double K1_125
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K1_125); 
            }
            set { }
        }
        /// <summary>
        /// K2_125.
        /// </summary>
		[DisplayName("K2_125")]
        public virtual double K2_125
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K2_125); 
            }
            set { }
        }
        /// <summary>
        /// K1_250.
        /// </summary>
		[DisplayName("K1_250")]
        public virtual double K1_250
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K1_250); 
            }
            set { }
        }
        /// <summary>
        /// K2_250.
        /// </summary>
		[DisplayName("K2_250")]
        public virtual double K2_250
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K2_250); 
            }
            set { }
        }
        /// <summary>
        /// K1_500.
        /// </summary>
		[DisplayName("K1_500")]
        public virtual double K1_500
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K1_500); 
            }
            set { }
        }
        /// <summary>
        /// K2_500.
        /// </summary>
		[DisplayName("K2_500")]
        public virtual double K2_500
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K2_500); 
            }
            set { }
        }
        /// <summary>
        /// K1_1K.
        /// </summary>
		[DisplayName("K1_1K")]
        public virtual double K1_1K
        {
            get 
            { 
                // K1_1K is ordinal 26. The K1 and K2 members alternate, so each K1 column sits at
                // an even ordinal and its K2 partner at the next odd one, from 16/17 through
                // 34/35.
                return GetNonNullableValue<double>((int)Column.K1_1K); 
            }
            set { }
        }
        /// <summary>
        /// K2_1K.
        /// </summary>
		[DisplayName("K2_1K")]
        public virtual double K2_1K
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K2_1K); 
            }
            set { }
        }
        /// <summary>
        /// K1_2K.
        /// </summary>
		[DisplayName("K1_2K")]
        public virtual double K1_2K
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K1_2K); 
            }
            set { }
        }
        /// <summary>
        /// K2_2K.
        /// </summary>
		[DisplayName("K2_2K")]
        public virtual double K2_2K
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K2_2K); 
            }
            set { }
        }
        /// <summary>
        /// K1_4K.
        /// </summary>
		[DisplayName("K1_4K")]
        public virtual double K1_4K
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K1_4K); 
            }
            set { }
        }
        /// <summary>
        /// K2_4K.
        /// </summary>
		[DisplayName("K2_4K")]
        public virtual double K2_4K
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K2_4K); 
            }
            set { }
        }
        /// <summary>
        /// K1_8K.
        /// </summary>
		[DisplayName("K1_8K")]
        public virtual double K1_8K
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K1_8K); 
            }
            set { }
        }
        /// <summary>
        /// K2_8K.
        /// </summary>
		[DisplayName("K2_8K")]
        public virtual double K2_8K
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K2_8K); 
            }
            set { }
        }
        /// <summary>
        /// K1_LWA.
        /// </summary>
		[DisplayName("K1_LWA")]
        public virtual double K1_LWA
        {
            get 
            { 
                return GetNonNullableValue<double>((int)Column.K1_LWA); 
            }
            set { }
        }
        /// <summary>
        /// K2_LWA.
        /// </summary>
		[DisplayName("K2_LWA")]
        public virtual double K2_LWA
        {
            get 
            { 
                // K2_LWA at ordinal 35 closes the run of K columns. Adding a column before Active
                // means renumbering Active so that the enum values, the select list and the
                // ordinals stay aligned.
                return GetNonNullableValue<double>((int)Column.K2_LWA); 
            }
            set { }
        }
        /// <summary>
        /// Active.
        /// </summary>
		[DisplayName("Active")]
        public virtual int Active
        {
            get 
            { 
                // Active is the last member, ordinal 36, so the enum spans 0 to 36 and the query
                // selects 37 columns.
                return GetNonNullableValue<int>((int)Column.Active); 
            }
            set { }
        }
        #endregion

        /// <summary>
        /// Column.
        /// </summary>
        public enum Column
        {
            /// <summary>Id.</summary>
            Id = 0,
            /// <summary>Ordercode.</summary>
            Ordercode = 1,
            /// <summary>Type.</summary>
            Type = 2,
            /// <summary>Variant.</summary>
            Variant = 3,
            /// <summary>Size.</summary>
            Size = 4,
            /// <summary>SupplyReturn.</summary>
            SupplyReturn = 5,
            /// <summary>BladesSupplyMode.</summary>
            BladesSupplyMode = 6,
            /// <summary>SpigotSize.</summary>
            SpigotSize = 7,
            /// <summary>ThrottleNozzleDamper.</summary>
            ThrottleNozzleDamper = 8,
            /// <summary>AeffPerSquaremeter.</summary>
            AeffPerSquaremeter = 9,
            /// <summary>Connection.</summary>
            Connection = 10,
            /// <summary>SpigotBoxCode.</summary>
            SpigotBoxCode = 11,
            /// <summary>CValRefPressure.</summary>
            CValRefPressure = 12,
            /// <summary>ConnectionFront.</summary>
            ConnectionFront = 13,
            /// <summary>Category.</summary>
            Category = 14,
            /// <summary>OffsetDeltaL.</summary>
            OffsetDeltaL = 15,
            /// <summary>K1DeltaP.</summary>
            K1DeltaP = 16,
            /// <summary>K2DeltaP.</summary>
            K2DeltaP = 17,
            /// <summary>K1_63.</summary>
            K1_63 = 18,
            /// <summary>K2_63.</summary>
            K2_63 = 19,
            /// <summary>K1_125.</summary>
            K1_125 = 20,
            /// <summary>K2_125.</summary>
            K2_125 = 21,
            /// <summary>K1_250.</summary>
            K1_250 = 22,
            /// <summary>K2_250.</summary>
            K2_250 = 23,
            /// <summary>K1_500.</summary>
            K1_500 = 24,
            /// <summary>K2_500.</summary>
            K2_500 = 25,
            /// <summary>K1_1K.</summary>
            K1_1K = 26,
            /// <summary>K2_1K.</summary>
            K2_1K = 27,
            /// <summary>K1_2K.</summary>
            K1_2K = 28,
            /// <summary>K2_2K.</summary>
            K2_2K = 29,
            /// <summary>K1_4K.</summary>
            K1_4K = 30,
            /// <summary>K2_4K.</summary>
            K2_4K = 31,
            /// <summary>K1_8K.</summary>
            K1_8K = 32,
            /// <summary>K2_8K.</summary>
            K2_8K = 33,
            /// <summary>K1_LWA.</summary>
            K1_LWA = 34,
            /// <summary>K2_LWA.</summary>
            K2_LWA = 35,
            /// <summary>Active.</summary>
            Active = 36
        }

        #region Constructors

        /// <summary>
        /// Default Constructor.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public AirDiffusers_Acoustic_DataLegacy() { }

        /// <summary>
        /// Default Constructor.
        /// </summary>
        /// <param name="rdr">The rdr.</param>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public AirDiffusers_Acoustic_DataLegacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region Query

        /// <summary>
        /// Built once when the type is initialized. Enum.GetNames returns the names ordered by
        /// value, giving select Id, Ordercode, Type, ..., Active from [AirDiffusers_Acoustic_Data].
        /// Each enum name must match a real column name, and the values must run from 0 without
        /// gaps, because the getters index a row by enum value.
        /// </summary>
        static string sql = String.Format("select {0} from [AirDiffusers_Acoustic_Data]", String.Join(", ", Enum.GetNames(typeof (AirDiffusers_Acoustic_DataLegacy.Column))));

        /// <summary>
        /// Wraps the unfiltered query in a DataCollection. The caller supplies the connection,
        /// which is passed straight through; nothing here opens, closes or disposes it.
        /// </summary>
        internal static DataCollection<AirDiffusers_Acoustic_DataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<AirDiffusers_Acoustic_DataLegacy>(sql, cn);
        }

        internal static DataCollection<AirDiffusers_Acoustic_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The ToQuery text is joined directly after the bracketed table name, with no space or
            // WHERE keyword added here, so the condition must supply its own separator. A null
            // condition fails at the ToQuery call.
            return new DataCollection<AirDiffusers_Acoustic_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static AirDiffusers_Acoustic_DataLegacy GetByKey(int id, DbConnection cn)
        {
        // Puts a single EqualCondition on Id into an AndCondition through a one-element list
        // converted to an array, runs the filtered GetList and keeps the first row. With
        // System.Linq's First, a result with no rows raises InvalidOperationException rather than
        // yielding null.
        return GetList(new AndCondition(
                            new List<IWhereCondition>(){
                        new EqualCondition(Column.Id, id)}.ToArray()), cn).First();
        }

        #endregion

    }
}
