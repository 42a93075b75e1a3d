/*
 * Exposes one row of the AirDiffusers_Aerodynamic_Data table as a read-only object, each property
 * reading the base DataCollectionItem at the ordinal given by the nested Column enum. The static
 * select text lists the enum names in value order, so position n in a row is the column whose enum
 * value is n. GetList runs that query on the caller's connection, optionally with a condition's
 * text appended, and GetByKey reduces the result to the first row for an Id. Empty setters discard
 * any assignment to a property.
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
    /// Class AirDiffusers_Aerodynamic_DataLegacy.
    /// </summary>
    public class AirDiffusers_Aerodynamic_DataLegacy : DataCollectionItem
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
                // Id is ordinal 0 and a non-nullable int; Category at ordinal 2 is the only other
                // non-nullable value-type column in this class.
                return GetNonNullableValue<int>((int)Column.Id); 
            }
            // Empty setter, as on every property in this class: assigning Id has no effect on what
            // the getter returns.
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
                // This column order differs from the acoustic model: here Type is ordinal 1 and
                // Category ordinal 2, so ordinals cannot be copied between the two classes.
                return GetStringValue((int)Column.Type); 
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
                return GetNonNullableValue<int>((int)Column.Category); 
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
                // Variant and DischargeAngle use GetNullOrStringValue, while Type, Size and Mode
                // use GetStringValue; changing the accessor changes what callers get for that
                // column.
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
        /// Mode.
        /// </summary>
		[DisplayName("Mode")]
        public virtual string Mode
        {
            get 
            { 
                return GetStringValue((int)Column.Mode); 
            }
            set { }
        }
        /// <summary>
        /// DischargeAngle.
        /// </summary>
		[DisplayName("DischargeAngle")]
        public virtual string DischargeAngle
        {
            get 
            { 
                return GetNullOrStringValue((int)Column.DischargeAngle); 
            }
            set { }
        }
        /// <summary>
        /// AeffAgeoSeff.
        /// </summary>
		[DisplayName("AeffAgeoSeff")]
        public virtual double? AeffAgeoSeff
        {
            get 
            { 
                // Every numeric column from AeffAgeoSeff at ordinal 7 through AMin at 36 is a
                // nullable double, so each read yields double?, and arithmetic with a null operand
                // produces null.
                return GetNullableValue<double>((int)Column.AeffAgeoSeff); 
            }
            set { }
        }
        /// <summary>
        /// Cv.
        /// </summary>
		[DisplayName("Cv")]
        public virtual double? Cv
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.Cv); 
            }
            set { }
        }
        /// <summary>
        /// E1.
        /// </summary>
		[DisplayName("E1")]
        public virtual double? E1
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.E1); 
            }
            set { }
        }
        /// <summary>
        /// K1.
        /// </summary>
		[DisplayName("K1")]
        public virtual double? K1
        {
            get 
            { 
                // K1 is ordinal 10, right after E1 at 9. At the start the E and K members are
                // interleaved (E1, K1, E2, K2) rather than grouped, so take each ordinal from the
                // enum, not from the name.
                return GetNullableValue<double>((int)Column.K1); 
            }
            set { }
        }
        /// <summary>
        /// E2.
        /// </summary>
		[DisplayName("E2")]
        public virtual double? E2
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.E2); 
            }
            set { }
        }
        /// <summary>
        /// K2.
        /// </summary>
		[DisplayName("K2")]
        public virtual double? K2
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K2); 
            }
            set { }
        }
        /// <summary>
        /// K3.
        /// </summary>
		[DisplayName("K3")]
        public virtual double? K3
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K3); 
            }
            set { }
        }
        /// <summary>
        /// Ct.
        /// </summary>
		[DisplayName("Ct")]
        public virtual double? Ct
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.Ct); 
            }
            set { }
        }
        /// <summary>
        /// Aref.
        /// </summary>
		[DisplayName("Aref")]
        public virtual double? Aref
        {
            get 
            { 
                // Aref at ordinal 15 and H1refH at 16 sit between Ct and K4, which is why K4
                // starts at 17 instead of following K3 at 13.
                return GetNullableValue<double>((int)Column.Aref); 
            }
            set { }
        }
        /// <summary>
        /// H1refH.
        /// </summary>
		[DisplayName("H1refH")]
        public virtual double? H1refH
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.H1refH); 
            }
            set { }
        }
        /// <summary>
        /// K4.
        /// </summary>
		[DisplayName("K4")]
        public virtual double? K4
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K4); 
            }
            set { }
        }
        /// <summary>
        /// K5.
        /// </summary>
		[DisplayName("K5")]
        public virtual double? K5
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K5); 
            }
            set { }
        }
        /// <summary>
        /// K6.
        /// </summary>
		[DisplayName("K6")]
        public virtual double? K6
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K6); 
            }
            set { }
        }
        /// <summary>
        /// K7.
        /// </summary>
		[DisplayName("K7")]
        public virtual double? K7
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K7); 
            }
            set { }
        }
        /// <summary>
        /// K8.
        /// </summary>
		[DisplayName("K8")]
        public virtual double? K8
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K8); 
            }
            set { }
        }
        /// <summary>
        /// K9.
        /// </summary>
		[DisplayName("K9")]
        public virtual double? K9
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K9); 
            }
            set { }
        }
        /// <summary>
        /// K10.
        /// </summary>
		[DisplayName("K10")]
        public virtual double? K10
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K10); 
            }
            set { }
        }
        /// <summary>
        /// K11.
        /// </summary>
		[DisplayName("K11")]
        public virtual double? K11
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K11); 
            }
            set { }
        }
        /// <summary>
        /// K12.
        /// </summary>
		[DisplayName("K12")]
        public virtual double? K12
        {
            get 
            { 
                // K4 to K18 run consecutively from 17 to 31. For example, K12 is 17 + 8 = 25, the
                // twenty-sixth name in the select list.
                return GetNullableValue<double>((int)Column.K12); 
            }
            set { }
        }
        /// <summary>
        /// K13.
        /// </summary>
		[DisplayName("K13")]
        public virtual double? K13
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K13); 
            }
            set { }
        }
        /// <summary>
        /// K14.
        /// </summary>
		[DisplayName("K14")]
        public virtual double? K14
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K14); 
            }
            set { }
        }
        /// <summary>
        /// K15.
        /// </summary>
		[DisplayName("K15")]
        public virtual double? K15
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K15); 
            }
            set { }
        }
        /// <summary>
        /// K16.
        /// </summary>
		[DisplayName("K16")]
        public virtual double? K16
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K16); 
            }
            set { }
        }
        /// <summary>
        /// K17.
        /// </summary>
		[DisplayName("K17")]
        public virtual double? K17
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K17); 
            }
            set { }
        }
        /// <summary>
        /// K18.
        /// </summary>
		[DisplayName("K18")]
        public virtual double? K18
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.K18); 
            }
            set { }
        }
        /// <summary>
        /// E3.
        /// </summary>
		[DisplayName("E3")]
        public virtual double? E3
        {
            get 
            { 
                // E3 through E6 follow the K run, at ordinals 32 to 35.
                return GetNullableValue<double>((int)Column.E3); 
            }
            set { }
        }
        /// <summary>
        /// E4.
        /// </summary>
		[DisplayName("E4")]
        public virtual double? E4
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.E4); 
            }
            set { }
        }
        /// <summary>
        /// E5.
        /// </summary>
		[DisplayName("E5")]
        public virtual double? E5
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.E5); 
            }
            set { }
        }
        /// <summary>
        /// E6.
        /// </summary>
		[DisplayName("E6")]
        public virtual double? E6
        {
            get 
            { 
                return GetNullableValue<double>((int)Column.E6); 
            }
            set { }
        }
        /// <summary>
        /// AMin.
        /// </summary>
		[DisplayName("AMin")]
        public virtual double? AMin
        {
            get 
            { 
                // AMin, ordinal 36, is the last double? column before the two int? columns.
                return GetNullableValue<double>((int)Column.AMin); 
            }
            set { }
        }
        /// <summary>
        /// dVMinus10.
        /// </summary>
		[DisplayName("dVMinus10")]
        public virtual int? dVMinus10
        {
            get 
            { 
                // dVMinus10 and dVPlus10, ordinals 37 and 38, are the only int? columns, read with
                // GetNullableValue<int>. The select list is built from these exact names, so
                // renaming a member also changes the SQL column it queries.
                return GetNullableValue<int>((int)Column.dVMinus10); 
            }
            set { }
        }
        /// <summary>
        /// dVPlus10.
        /// </summary>
		[DisplayName("dVPlus10")]
        public virtual int? dVPlus10
        {
            get 
            { 
                // dVPlus10 has the highest ordinal, 38, so the enum has 39 members and the query
                // selects 39 columns.
                return GetNullableValue<int>((int)Column.dVPlus10); 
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
            /// <summary>Type.</summary>
            Type = 1,
            /// <summary>Category.</summary>
            Category = 2,
            /// <summary>Variant.</summary>
            Variant = 3,
            /// <summary>Size.</summary>
            Size = 4,
            /// <summary>Mode.</summary>
            Mode = 5,
            /// <summary>DischargeAngle.</summary>
            DischargeAngle = 6,
            /// <summary>AeffAgeoSeff.</summary>
            AeffAgeoSeff = 7,
            /// <summary>Cv.</summary>
            Cv = 8,
            /// <summary>E1.</summary>
            E1 = 9,
            /// <summary>K1.</summary>
            K1 = 10,
            /// <summary>E2.</summary>
            E2 = 11,
            /// <summary>K2.</summary>
            K2 = 12,
            /// <summary>K3.</summary>
            K3 = 13,
            /// <summary>Ct.</summary>
            Ct = 14,
            /// <summary>Aref.</summary>
            Aref = 15,
            /// <summary>H1refH.</summary>
            H1refH = 16,
            /// <summary>K4.</summary>
            K4 = 17,
            /// <summary>K5.</summary>
            K5 = 18,
            /// <summary>K6.</summary>
            K6 = 19,
            /// <summary>K7.</summary>
            K7 = 20,
            /// <summary>K8.</summary>
            K8 = 21,
            /// <summary>K9.</summary>
            K9 = 22,
            /// <summary>K10.</summary>
            K10 = 23,
            /// <summary>K11.</summary>
            K11 = 24,
            /// <summary>K12.</summary>
            K12 = 25,
            /// <summary>K13.</summary>
            K13 = 26,
            /// <summary>K14.</summary>
            K14 = 27,
            /// <summary>K15.</summary>
            K15 = 28,
            /// <summary>K16.</summary>
            K16 = 29,
            /// <summary>K17.</summary>
            K17 = 30,
            /// <summary>K18.</summary>
            K18 = 31,
            /// <summary>E3.</summary>
            E3 = 32,
            /// <summary>E4.</summary>
            E4 = 33,
            /// <summary>E5.</summary>
            E5 = 34,
            /// <summary>E6.</summary>
            E6 = 35,
            /// <summary>AMin.</summary>
            AMin = 36,
            /// <summary>dVMinus10.</summary>
            dVMinus10 = 37,
            /// <summary>dVPlus10.</summary>
            dVPlus10 = 38
        }

        #region Constructors

        /// <summary>
        /// Default Constructor.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public AirDiffusers_Aerodynamic_DataLegacy() { }

        /// <summary>
        /// Default Constructor.
        /// </summary>
        /// <param name="rdr">The rdr.</param>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public AirDiffusers_Aerodynamic_DataLegacy(IDataReader rdr) : base(rdr) { }

        #endregion

        #region Query

        /// <summary>
        /// Computed once at type initialization. Enum.GetNames yields the names sorted by value,
        /// producing select Id, Type, Category, Variant, ..., dVPlus10 from
        /// [AirDiffusers_Aerodynamic_Data]. The names must equal the table's column names, and the
        /// values must be contiguous from 0, or a getter reads a different column than its name
        /// says.
        /// </summary>
        static string sql = String.Format("select {0} from [AirDiffusers_Aerodynamic_Data]", String.Join(", ", Enum.GetNames(typeof (AirDiffusers_Aerodynamic_DataLegacy.Column))));

        internal static DataCollection<AirDiffusers_Aerodynamic_DataLegacy> GetList(DbConnection cn)
        {
            // Runs the unfiltered query on the caller's connection; this class never opens, closes
            // or disposes that connection.
            return new DataCollection<AirDiffusers_Aerodynamic_DataLegacy>(sql, cn);
        }

        internal static DataCollection<AirDiffusers_Aerodynamic_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // Appends the condition's ToQuery text immediately after the bracketed table name.
            // Nothing here adds a space or WHERE, and a null condition throws
            // NullReferenceException at the ToQuery call.
            return new DataCollection<AirDiffusers_Aerodynamic_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static AirDiffusers_Aerodynamic_DataLegacy GetByKey(int id, DbConnection cn)
        {
        // Builds a single-condition AndCondition on Id from a one-element list turned into an
        // array and keeps only the first returned row. LINQ's First throws
        // InvalidOperationException when no row matches.
        return GetList(new AndCondition(
                            new List<IWhereCondition>(){
                        new EqualCondition(Column.Id, id)}.ToArray()), cn).First();
        }

        #endregion

    }
}
