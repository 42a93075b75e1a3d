/*
 * Maps rows of the dbo.ADD_Procondif table to read-only objects and builds the statement that
 * fetches them. The Column enum drives both sides of that mapping. Its names, in value order, form
 * the select list, and its values are the ordinals each getter passes to the base-class read
 * helpers. GetList pairs the statement, optionally followed by a condition's query text, with a
 * connection in a new DataCollection. Get narrows it to one market area and series. Every setter
 * discards its value, so an item only holds what its reader row supplied.
 */
using System;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using System.Data.Common;

namespace CYSADEX.Data.Models
{
    public class ADD_ProcondifLegacy : DataCollectionItem
    {
        /// <summary>
        /// Public entry point. It joins equality tests on MarketArea and Serie in an AndCondition
        /// and hands it to GetList, so only rows matching both arguments end up in the collection.
        /// The arguments come in the order market area, then series. Both are strings, so swapping
        /// them still compiles but filters each column on the other's value.
        /// </summary>
        public static DataCollection<ADD_ProcondifLegacy> Get(string marketArea, string serie, DbConnection cn)
        {
            // EqualCondition receives each argument as a plain value. How it is written into the
            // SQL text is left to the condition classes, since nothing here quotes or escapes it.
            return ADD_ProcondifLegacy.GetList(
                new DataConditions.Implementations.AndCondition(
                    new IWhereCondition[]
                    {
                        new DataConditions.Implementations.EqualCondition(ADD_ProcondifLegacy.Column.MarketArea, marketArea),
                        new DataConditions.Implementations.EqualCondition(ADD_ProcondifLegacy.Column.Serie, serie),
                        new DataConditions.Implementations.EqualCondition(ADD_ProcondifLegacy.Column.MarketArea, marketArea)
                    }),
                cn);
        }

        #region Constructors
        /// <summary>
        /// Hidden from IntelliSense by EditorBrowsable Never. No reader is passed to the base
        /// class, so this constructor supplies no row values for the getters.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public ADD_ProcondifLegacy()
        {
        }

        /// <summary>
        /// Gives the reader to the base constructor. The getters index fields by Column value, so
        /// the reader's field order must match the select list in sql, as it does for readers
        /// produced by GetList's statement.
        /// </summary>
        [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
        public ADD_ProcondifLegacy(System.Data.IDataReader rdr) : base(rdr)
        {
        }
        #endregion
        #region Properties
        /// <summary>
        /// Valid
        /// </summary>
        [System.ComponentModel.DisplayName("Valid")]
        public virtual bool Valid
        {
            get
            {
                // Column.Valid is 0, so this reads the first selected field and asks the base
                // helper for a non-nullable bool.
                return GetNonNullableValue<bool>((int)Column.Valid);
            }
            // The body is empty, as in every setter of this class. An assignment compiles and
            // raises nothing, but the value is dropped and the getter keeps returning the row's
            // field.
            set
            {
                /* ADD_ProcondifLegacy.Valid is read only */
            }
        }

        /// <summary>
        /// Serie
        /// </summary>
        [System.ComponentModel.DisplayName("Serie")]
        public virtual string Serie
        {
            get
            {
                // Serie is ordinal 1. It goes through GetStringValue, as MarketArea, Size and Text
                // do, while every numeric and boolean column uses GetNonNullableValue.
                return this.GetStringValue((int)Column.Serie);
            }
            set
            {
                /* ADD_ProcondifLegacy.Serie is read only */
            }
        }

        /// <summary>
        /// MarketArea
        /// </summary>
        [System.ComponentModel.DisplayName("MarketArea")]
        public virtual string MarketArea
        {
            get
            {
                // MarketArea is ordinal 2 and one of the columns Get filters on. For items loaded
                // through Get it matches the marketArea argument under the database's own string
                // comparison.
                return this.GetStringValue((int)Column.MarketArea);
            }
            set
            {
                /* ADD_ProcondifLegacy.MarketArea is read only */
            }
        }

        /// <summary>
        /// Size
        /// </summary>
        [System.ComponentModel.DisplayName("Size")]
        public virtual string Size
        {
            get
            {
                // Size is ordinal 3 and is returned as a string, because the getter reads it with
                // GetStringValue rather than a numeric helper.
                return this.GetStringValue((int)Column.Size);
            }
            set
            {
                /* ADD_ProcondifLegacy.Size is read only */
            }
        }

        /// <summary>
        /// B
        /// </summary>
        [System.ComponentModel.DisplayName("B")]
        public virtual double B
        {
            get
            {
                // B is ordinal 4. The C-block starts right after it: C01 to C12 take 5 to 16,
                // while C13 and C14 sit far later, at 45 and 46, after Id.
                return GetNonNullableValue<double>((int)Column.B);
            }
            set
            {
                /* ADD_ProcondifLegacy.B is read only */
            }
        }

        /// <summary>
        /// C01
        /// </summary>
        [System.ComponentModel.DisplayName("C01")]
        public virtual double C01
        {
            get
            {
                // Worked example: C01 has value 5, and Enum.GetNames lists names by value, so
                // "C01" is the sixth name in the select list and the reader field at ordinal 5.
                return GetNonNullableValue<double>((int)Column.C01);
            }
            set
            {
                /* ADD_ProcondifLegacy.C01 is read only */
            }
        }

        /// <summary>
        /// C02
        /// </summary>
        [System.ComponentModel.DisplayName("C02")]
        public virtual double C02
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.C02);
            }
            set
            {
                /* ADD_ProcondifLegacy.C02 is read only */
            }
        }

        /// <summary>
        /// C03
        /// </summary>
        [System.ComponentModel.DisplayName("C03")]
        public virtual double C03
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.C03);
            }
            set
            {
                /* ADD_ProcondifLegacy.C03 is read only */
            }
        }

        /// <summary>
        /// C04
        /// </summary>
        [System.ComponentModel.DisplayName("C04")]
        public virtual double C04
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.C04);
            }
            set
            {
                /* ADD_ProcondifLegacy.C04 is read only */
            }
        }

        /// <summary>
        /// C05
        /// </summary>
        [System.ComponentModel.DisplayName("C05")]
        public virtual double C05
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.C05);
            }
            set
            {
                /* ADD_ProcondifLegacy.C05 is read only */
            }
        }

        /// <summary>
        /// C06
        /// </summary>
        [System.ComponentModel.DisplayName("C06")]
        public virtual double C06
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.C06);
            }
            set
            {
                /* ADD_ProcondifLegacy.C06 is read only */
            }
        }

        /// <summary>
        /// C07
        /// </summary>
        [System.ComponentModel.DisplayName("C07")]
        public virtual double C07
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.C07);
            }
            set
            {
                /* ADD_ProcondifLegacy.C07 is read only */
            }
        }

        /// <summary>
        /// C08
        /// </summary>
        [System.ComponentModel.DisplayName("C08")]
        public virtual double C08
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.C08);
            }
            set
            {
                /* ADD_ProcondifLegacy.C08 is read only */
            }
        }

        /// <summary>
        /// C09
        /// </summary>
        [System.ComponentModel.DisplayName("C09")]
        public virtual double C09
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.C09);
            }
            set
            {
                /* ADD_ProcondifLegacy.C09 is read only */
            }
        }

        /// <summary>
        /// C10
        /// </summary>
        [System.ComponentModel.DisplayName("C10")]
        public virtual double C10
        {
            get
            {
                // C10 reads ordinal 14, nine places after C01 at 5, because C01 to C12 use the
                // consecutive values 5 to 16.
                return GetNonNullableValue<double>((int)Column.C10);
            }
            set
            {
                /* ADD_ProcondifLegacy.C10 is read only */
            }
        }

        /// <summary>
        /// C11
        /// </summary>
        [System.ComponentModel.DisplayName("C11")]
        public virtual double C11
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.C11);
            }
            set
            {
                /* ADD_ProcondifLegacy.C11 is read only */
            }
        }

        /// <summary>
        /// C12
        /// </summary>
        [System.ComponentModel.DisplayName("C12")]
        public virtual double C12
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.C12);
            }
            set
            {
                /* ADD_ProcondifLegacy.C12 is read only */
            }
        }

        /// <summary>
        /// f01
        /// </summary>
        [System.ComponentModel.DisplayName("f01")]
        public virtual double f01
        {
            get
            {
                // f01 to f04 occupy ordinals 17 to 20. f01 is field 17, directly after C12 at 16.
                return GetNonNullableValue<double>((int)Column.f01);
            }
            set
            {
                /* ADD_ProcondifLegacy.f01 is read only */
            }
        }

        /// <summary>
        /// f02
        /// </summary>
        [System.ComponentModel.DisplayName("f02")]
        public virtual double f02
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.f02);
            }
            set
            {
                /* ADD_ProcondifLegacy.f02 is read only */
            }
        }

        /// <summary>
        /// f03
        /// </summary>
        [System.ComponentModel.DisplayName("f03")]
        public virtual double f03
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.f03);
            }
            set
            {
                /* ADD_ProcondifLegacy.f03 is read only */
            }
        }

        /// <summary>
        /// f04
        /// </summary>
        [System.ComponentModel.DisplayName("f04")]
        public virtual double f04
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.f04);
            }
            set
            {
                /* ADD_ProcondifLegacy.f04 is read only */
            }
        }

        /// <summary>
        /// tx_0
        /// </summary>
        [System.ComponentModel.DisplayName("tx_0")]
        public virtual double tx_0
        {
            get
            {
                // tx_0 is ordinal 21, the first of seven consecutive columns that end with fhD at
                // 27.
                return GetNonNullableValue<double>((int)Column.tx_0);
            }
            set
            {
                /* ADD_ProcondifLegacy.tx_0 is read only */
            }
        }

        /// <summary>
        /// V_0
        /// </summary>
        [System.ComponentModel.DisplayName("V_0")]
        public virtual double V_0
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.V_0);
            }
            set
            {
                /* ADD_ProcondifLegacy.V_0 is read only */
            }
        }

        /// <summary>
        /// fV
        /// </summary>
        [System.ComponentModel.DisplayName("fV")]
        public virtual double fV
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.fV);
            }
            set
            {
                /* ADD_ProcondifLegacy.fV is read only */
            }
        }

        /// <summary>
        /// Dt_0
        /// </summary>
        [System.ComponentModel.DisplayName("Dt_0")]
        public virtual double Dt_0
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.Dt_0);
            }
            set
            {
                /* ADD_ProcondifLegacy.Dt_0 is read only */
            }
        }

        /// <summary>
        /// fdt
        /// </summary>
        [System.ComponentModel.DisplayName("fdt")]
        public virtual double fdt
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.fdt);
            }
            set
            {
                /* ADD_ProcondifLegacy.fdt is read only */
            }
        }

        /// <summary>
        /// hD_0
        /// </summary>
        [System.ComponentModel.DisplayName("hD_0")]
        public virtual double hD_0
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.hD_0);
            }
            set
            {
                /* ADD_ProcondifLegacy.hD_0 is read only */
            }
        }

        /// <summary>
        /// fhD
        /// </summary>
        [System.ComponentModel.DisplayName("fhD")]
        public virtual double fhD
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.fhD);
            }
            set
            {
                /* ADD_ProcondifLegacy.fhD is read only */
            }
        }

        /// <summary>
        /// f1_dp
        /// </summary>
        [System.ComponentModel.DisplayName("f1_dp")]
        public virtual double f1_dp
        {
            get
            {
                // f1_dp and f2_dp sit at 28 and 29, between fhD and the octave columns.
                return GetNonNullableValue<double>((int)Column.f1_dp);
            }
            set
            {
                /* ADD_ProcondifLegacy.f1_dp is read only */
            }
        }

        /// <summary>
        /// f2_dp
        /// </summary>
        [System.ComponentModel.DisplayName("f2_dp")]
        public virtual double f2_dp
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.f2_dp);
            }
            set
            {
                /* ADD_ProcondifLegacy.f2_dp is read only */
            }
        }

        /// <summary>
        /// Octave_63
        /// </summary>
        [System.ComponentModel.DisplayName("Octave_63")]
        public virtual double Octave_63
        {
            get
            {
                // Octave_63 is ordinal 30. The eight Octave columns run consecutively up to
                // Octave_8000 at 37, so inserting a column among them means renumbering all later
                // members.
                return GetNonNullableValue<double>((int)Column.Octave_63);
            }
            set
            {
                /* ADD_ProcondifLegacy.Octave_63 is read only */
            }
        }

        /// <summary>
        /// Octave_125
        /// </summary>
        [System.ComponentModel.DisplayName("Octave_125")]
        public virtual double Octave_125
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.Octave_125);
            }
            set
            {
                /* ADD_ProcondifLegacy.Octave_125 is read only */
            }
        }

        /// <summary>
        /// Octave_250
        /// </summary>
        [System.ComponentModel.DisplayName("Octave_250")]
        public virtual double Octave_250
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.Octave_250);
            }
            set
            {
                /* ADD_ProcondifLegacy.Octave_250 is read only */
            }
        }

        /// <summary>
        /// Octave_500
        /// </summary>
        [System.ComponentModel.DisplayName("Octave_500")]
        public virtual double Octave_500
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.Octave_500);
            }
            set
            {
                /* ADD_ProcondifLegacy.Octave_500 is read only */
            }
        }

        /// <summary>
        /// Octave_1000
        /// </summary>
        [System.ComponentModel.DisplayName("Octave_1000")]
        public virtual double Octave_1000
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.Octave_1000);
            }
            set
            {
                /* ADD_ProcondifLegacy.Octave_1000 is read only */
            }
        }

        /// <summary>
        /// Octave_2000
        /// </summary>
        [System.ComponentModel.DisplayName("Octave_2000")]
        public virtual double Octave_2000
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.Octave_2000);
            }
            set
            {
                /* ADD_ProcondifLegacy.Octave_2000 is read only */
            }
        }

        /// <summary>
        /// Octave_4000
        /// </summary>
        [System.ComponentModel.DisplayName("Octave_4000")]
        public virtual double Octave_4000
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.Octave_4000);
            }
            set
            {
                /* ADD_ProcondifLegacy.Octave_4000 is read only */
            }
        }

        /// <summary>
        /// Octave_8000
        /// </summary>
        [System.ComponentModel.DisplayName("Octave_8000")]
        public virtual double Octave_8000
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.Octave_8000);
            }
            set
            {
                /* ADD_ProcondifLegacy.Octave_8000 is read only */
            }
        }

        /// <summary>
        /// f1_LW
        /// </summary>
        [System.ComponentModel.DisplayName("f1_LW")]
        public virtual double f1_LW
        {
            get
            {
                // f1_LW and f2_LW take ordinals 38 and 39.
                return GetNonNullableValue<double>((int)Column.f1_LW);
            }
            set
            {
                /* ADD_ProcondifLegacy.f1_LW is read only */
            }
        }

        /// <summary>
        /// f2_LW
        /// </summary>
        [System.ComponentModel.DisplayName("f2_LW")]
        public virtual double f2_LW
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.f2_LW);
            }
            set
            {
                /* ADD_ProcondifLegacy.f2_LW is read only */
            }
        }

        /// <summary>
        /// diameter1
        /// </summary>
        [System.ComponentModel.DisplayName("diameter1")]
        public virtual double diameter1
        {
            get
            {
                // diameter1 and diameter2 read ordinals 40 and 41 as non-nullable doubles.
                return GetNonNullableValue<double>((int)Column.diameter1);
            }
            set
            {
                /* ADD_ProcondifLegacy.diameter1 is read only */
            }
        }

        /// <summary>
        /// diameter2
        /// </summary>
        [System.ComponentModel.DisplayName("diameter2")]
        public virtual double diameter2
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.diameter2);
            }
            set
            {
                /* ADD_ProcondifLegacy.diameter2 is read only */
            }
        }

        /// <summary>
        /// Standard diameter
        /// </summary>
        [System.ComponentModel.DisplayName("Standarddiameter")]
        public virtual double Standarddiameter
        {
            get
            {
                // The summary text is spaced, but DisplayName carries the unspaced name
                // Standarddiameter, and only the attribute value reaches components that read
                // DisplayName. Ordinal 42.
                return GetNonNullableValue<double>((int)Column.Standarddiameter);
            }
            set
            {
                /* ADD_ProcondifLegacy.Standarddiameter is read only */
            }
        }

        /// <summary>
        /// Nominal Volume flow
        /// </summary>
        [System.ComponentModel.DisplayName("NominalVolumeflow")]
        public virtual double NominalVolumeflow
        {
            get
            {
                // NominalVolumeflow is ordinal 43, the field just before Id.
                return GetNonNullableValue<double>((int)Column.NominalVolumeflow);
            }
            set
            {
                /* ADD_ProcondifLegacy.NominalVolumeflow is read only */
            }
        }

        /// <summary>
        /// Id
        /// </summary>
        [System.ComponentModel.DisplayName("Id")]
        public virtual int Id
        {
            get
            {
                // Id is ordinal 44, near the end of the select list rather than first. It is read
                // as a non-nullable int.
                return GetNonNullableValue<int>((int)Column.Id);
            }
            set
            {
                /* ADD_ProcondifLegacy.Id is read only */
            }
        }

        /// <summary>
        /// C13
        /// </summary>
        [System.ComponentModel.DisplayName("C13")]
        public virtual double C13
        {
            get
            {
                // C13 and C14 read ordinals 45 and 46, after Id, not next to C12 at 16.
                return GetNonNullableValue<double>((int)Column.C13);
            }
            set
            {
                /* ADD_ProcondifLegacy.C13 is read only */
            }
        }

        /// <summary>
        /// C14
        /// </summary>
        [System.ComponentModel.DisplayName("C14")]
        public virtual double C14
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.C14);
            }
            set
            {
                /* ADD_ProcondifLegacy.C14 is read only */
            }
        }

        /// <summary>
        /// Text
        /// </summary>
        [System.ComponentModel.DisplayName("Text")]
        public virtual string Text
        {
            get
            {
                // Text is ordinal 47, the last of the 48 selected fields.
                return GetStringValue((int)Column.Text);
            }
            set
            {
                /* ADD_ProcondifLegacy.Text is read only */
            }
        }
        #endregion
        #region Statics
        /// <summary>
        /// Pairs the bare select statement, which has no WHERE clause, with the caller's connection
        /// in a new DataCollection, so no filter is applied to the table.
        /// </summary>
        internal static DataCollection<ADD_ProcondifLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<ADD_ProcondifLegacy>(sql, cn);
        }

        /// <summary>
        /// Appends ToQuery's text directly after the closing bracket of the table name, with
        /// nothing inserted between them. That text must therefore bring its own leading space and
        /// WHERE keyword. A null condition throws NullReferenceException before any collection is
        /// built.
        /// </summary>
        internal static DataCollection<ADD_ProcondifLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<ADD_ProcondifLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Built once when the type initialises. Joining the enum names with ", " yields "select
        /// Valid, Serie, MarketArea, ..., Text from [dbo].[ADD_Procondif]", so every enum name must
        /// be an existing column name, and the value order fixes each field's reader position.
        /// </summary>
        private static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[ADD_Procondif]";
        #endregion
        #region Columns
        /// <summary>
        /// Each value is the reader ordinal its getter uses. The values are explicit and
        /// consecutive from 0 to 47. Deleting a member shortens the select list without renumbering
        /// the rest, so every later getter would read the wrong field.
        /// </summary>
        public enum Column : int
        {
            /// <summary>
            /// Valid = 0 puts Valid first in the select list, since Enum.GetNames orders names by
            /// value, not by where they are written.
            /// </summary>
            Valid = 0,
            Serie = 1,
            MarketArea = 2,
            Size = 3,
            B = 4,
            C01 = 5,
            C02 = 6,
            C03 = 7,
            C04 = 8,
            C05 = 9,
            C06 = 10,
            C07 = 11,
            C08 = 12,
            C09 = 13,
            C10 = 14,
            C11 = 15,
            C12 = 16,
            f01 = 17,
            f02 = 18,
            f03 = 19,
            f04 = 20,
            tx_0 = 21,
            V_0 = 22,
            fV = 23,
            Dt_0 = 24,
            fdt = 25,
            hD_0 = 26,
            fhD = 27,
            f1_dp = 28,
            f2_dp = 29,
            Octave_63 = 30,
            Octave_125 = 31,
            Octave_250 = 32,
            Octave_500 = 33,
            Octave_1000 = 34,
            Octave_2000 = 35,
            Octave_4000 = 36,
            Octave_8000 = 37,
            f1_LW = 38,
            f2_LW = 39,
            diameter1 = 40,
            diameter2 = 41,
            Standarddiameter = 42,
            NominalVolumeflow = 43,
            /// <summary>
            /// Renumbering here is enough to move Id within the select list, because both the
            /// statement and the getter follow this value.
            /// </summary>
            Id = 44,
            C13 = 45,
            C14 = 46,
            /// <summary>
            /// Highest value, so Text is the last selected name. A new column would take 48 and
            /// needs a matching database column of the same name.
            /// </summary>
            Text = 47,
        }
        #endregion
    }
}
