/*
 * Reads the [FireDampers_Acoustic_Data] table into read-only row objects. The select list is
 * generated from the Column enum, and each property reads its column by the enum member's ordinal.
 * The column types are a mix: non-nullable int and double, nullable int and double, and strings.
 * Static GetList runs the query, either alone or with an appended condition. GetByKey looks up one
 * row by Id through an AND of a single equality condition.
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
    public class FireDampers_Acoustic_DataLegacy : DataCollectionItem
    {
        /// <summary>
        /// Two things depend on this enum. The member names become the SQL column names, and each
        /// ordinal becomes the column index a getter reads. Renaming a member changes the query,
        /// and inserting or reordering members shifts both the query and the indexes together. For
        /// example, OffsetDeltaL is 13, so it is the fourteenth selected column.
        /// </summary>
        public enum Column
        {
            Id,
            Type,
            Size,
            DorH,
            B,
            Length,
            ZetaOpen,
            CircularOrSquare,
            ASize,
            Damper_h,
            AFree,
            InstallationType,
            SmokeDetector,
            OffsetDeltaL,
            K1_Dp,
            K2_DP,
            K1_63,
            K2_63,
            K1_125,
            K2_125,
            K1_250,
            K2_250,
            K1_500,
            K2_500,
            K1_1k,
            K2_1k,
            K1_2k,
            K2_2k,
            K1_4k,
            K2_4k,
            K1_8k,
            K2_8k,
            K1_LWA,
            K2_LWA,
            FactorX_End_Sup,
            FactorX_End_Ret,
            FactorX_2_Grilles,
            LWAAddOnK_End_Sup,
            LWAAddOnK_End_Ret,
            LWAAddOnK_2_Grilles,
            DeltaFactorX_SD_DP,
            DeltaAddOn_SD_LWA_K
        }

        /// <summary>
        /// Evaluated once, before the type is first used. It joins all forty-two enum names with
        /// commas into a single select over [FireDampers_Acoustic_Data].
        /// </summary>
        private static string sql = string.Format("select {0} from [FireDampers_Acoustic_Data]", string.Join(", ", Enum.GetNames(typeof(Column))));

        #region DB-Columns

        [DisplayName("Id")]
        public virtual Int32 Id
        {
            get { return GetNonNullableValue<int>((int)Column.Id); }
            // Every setter in this region discards its value. The objects only reflect the row
            // they were loaded from.
            set
            {
                ;
            }
        }

        [DisplayName("Type")]
        public virtual String Type
        {
            get { return GetStringValue((int)Column.Type); }
            set
            {
                ;
            }
        }

        [DisplayName("Size")]
        public virtual String Size
        {
            get { return GetStringValue((int)Column.Size); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// DorH, Length, Damper_h and OffsetDeltaL are read as non-nullable ints. B is the only
        /// nullable int in this class.
        /// </summary>
        [DisplayName("DorH")]
        public virtual Int32 DorH
        {
            get { return GetNonNullableValue<int>((int)Column.DorH); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// Nullable int, so a row without a B value has to be handled by checking HasValue.
        /// </summary>
        [DisplayName("B")]
        public virtual Nullable<Int32> B
        {
            get { return GetNullableValue<int>((int)Column.B); }
            set
            {
                ;
            }
        }

        [DisplayName("Length")]
        public virtual Int32 Length
        {
            get { return GetNonNullableValue<int>((int)Column.Length); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// ZetaOpen, ASize and AFree are non-nullable doubles; Size, on the other hand, is read as
        /// a string.
        /// </summary>
        [DisplayName("ZetaOpen")]
        public virtual double ZetaOpen
        {
            get { return GetNonNullableValue<double>((int)Column.ZetaOpen); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// CircularOrSquare and InstallationType are read with GetStringValue. SmokeDetector is the
        /// only column here read with GetNullOrStringValue.
        /// </summary>
        [DisplayName("CircularOrSquare")]
        public virtual String CircularOrSquare
        {
            get { return GetStringValue((int)Column.CircularOrSquare); }
            set
            {
                ;
            }
        }

        [DisplayName("ASize")]
        public virtual double ASize
        {
            get { return GetNonNullableValue<double>((int)Column.ASize); }
            set
            {
                ;
            }
        }

        [DisplayName("Damper_h")]
        public virtual Int32 Damper_h
        {
            get { return GetNonNullableValue<int>((int)Column.Damper_h); }
            set
            {
                ;
            }
        }

        [DisplayName("AFree")]
        public virtual double AFree
        {
            get { return GetNonNullableValue<double>((int)Column.AFree); }
            set
            {
                ;
            }
        }

        [DisplayName("InstallationType")]
        public virtual String InstallationType
        {
            get { return GetStringValue((int)Column.InstallationType); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// This is the one string column read through GetNullOrStringValue rather than
        /// GetStringValue.
        /// </summary>
        [DisplayName("SmokeDetector")]
        public virtual String SmokeDetector
        {
            get { return GetNullOrStringValue((int)Column.SmokeDetector); }
            set
            {
                ;
            }
        }

        [DisplayName("OffsetDeltaL")]
        public virtual int OffsetDeltaL
        {
            get { return GetNonNullableValue<int>((int)Column.OffsetDeltaL); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// K1_Dp is a double, but its partner K2_DP is read as an int.
        /// </summary>
        [DisplayName("K1_Dp")]
        public virtual double K1_Dp
        {
            get { return GetNonNullableValue<double>((int)Column.K1_Dp); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// The enum name is spelled with an upper-case P, unlike K1_Dp. Because enum names are used
        /// verbatim as column names, the spelling must match the table. Unlike every other K1/K2
        /// column, this one is read as an int.
        /// </summary>
        [DisplayName("K2_DP")]
        public virtual int K2_DP
        {
            get { return GetNonNullableValue<int>((int)Column.K2_DP); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// From here through K2_LWA, the K1/K2 columns come in pairs that share a suffix: 63, 125,
        /// 250, 500, 1k, 2k, 4k, 8k and LWA. Every one is a non-nullable double.
        /// </summary>
        [DisplayName("K1_63")]
        public virtual double K1_63
        {
            get { return GetNonNullableValue<double>((int)Column.K1_63); }
            set
            {
                ;
            }
        }

        [DisplayName("K2_63")]
        public virtual double K2_63
        {
            get { return GetNonNullableValue<double>((int)Column.K2_63); }
            set
            {
                ;
            }
        }

        [DisplayName("K1_125")]
        public virtual double K1_125
        {
            get { return GetNonNullableValue<double>((int)Column.K1_125); }
            set
            {
                ;
            }
        }

        [DisplayName("K2_125")]
        public virtual double K2_125
        {
            get { return GetNonNullableValue<double>((int)Column.K2_125); }
            set
            {
                ;
            }
        }

        [DisplayName("K1_250")]
        public virtual double K1_250
        {
            get { return GetNonNullableValue<double>((int)Column.K1_250); }
            set
            {
                ;
            }
        }

        [DisplayName("K2_250")]
        public virtual double K2_250
        {
            get { return GetNonNullableValue<double>((int)Column.K2_250); }
            set
            {
                ;
            }
        }

        [DisplayName("K1_500")]
        public virtual double K1_500
        {
            get { return GetNonNullableValue<double>((int)Column.K1_500); }
            set
            {
                ;
            }
        }

        [DisplayName("K2_500")]
        public virtual double K2_500
        {
            get { return GetNonNullableValue<double>((int)Column.K2_500); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// The pairs continue with the 1k, 2k, 4k and 8k suffixes in the same K1-then-K2 order.
        /// Keep enum order, property order and column index aligned when adding a band.
        /// </summary>
        [DisplayName("K1_1k")]
        public virtual double K1_1k
        {
            get { return GetNonNullableValue<double>((int)Column.K1_1k); }
            set
            {
                ;
            }
        }

        [DisplayName("K2_1k")]
        public virtual double K2_1k
        {
            get { return GetNonNullableValue<double>((int)Column.K2_1k); }
            set
            {
                ;
            }
        }

        [DisplayName("K1_2k")]
        public virtual double K1_2k
        {
            get { return GetNonNullableValue<double>((int)Column.K1_2k); }
            set
            {
                ;
            }
        }

        [DisplayName("K2_2k")]
        public virtual double K2_2k
        {
            get { return GetNonNullableValue<double>((int)Column.K2_2k); }
            set
            {
                ;
            }
        }

        [DisplayName("K1_4k")]
        public virtual double K1_4k
        {
            get { return GetNonNullableValue<double>((int)Column.K1_4k); }
            set
            {
                ;
            }
        }

        [DisplayName("K2_4k")]
        public virtual double K2_4k
        {
            get { return GetNonNullableValue<double>((int)Column.K2_4k); }
            set
            {
                ;
            }
        }

        [DisplayName("K1_8k")]
        public virtual double K1_8k
        {
            get { return GetNonNullableValue<double>((int)Column.K1_8k); }
            set
            {
                ;
            }
        }

        [DisplayName("K2_8k")]
        public virtual double K2_8k
        {
            get { return GetNonNullableValue<double>((int)Column.K2_8k); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// The LWA pair closes the non-nullable K1/K2 block; from here on, every remaining column
        /// is a nullable double.
        /// </summary>
        [DisplayName("K1_LWA")]
        public virtual double K1_LWA
        {
            get { return GetNonNullableValue<double>((int)Column.K1_LWA); }
            set
            {
                ;
            }
        }

        [DisplayName("K2_LWA")]
        public virtual double K2_LWA
        {
            get { return GetNonNullableValue<double>((int)Column.K2_LWA); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// The remaining six columns are nullable doubles: the three FactorX columns, the three
        /// LWAAddOnK columns, and the two Delta columns that follow them. Callers must check
        /// HasValue on each.
        /// </summary>
        [DisplayName("FactorX_End_Sup")]
        public virtual Nullable<double> FactorX_End_Sup
        {
            get { return GetNullableValue<double>((int)Column.FactorX_End_Sup); }
            set
            {
                ;
            }
        }

        [DisplayName("FactorX_End_Ret")]
        public virtual Nullable<double> FactorX_End_Ret
        {
            get { return GetNullableValue<double>((int)Column.FactorX_End_Ret); }
            set
            {
                ;
            }
        }

        [DisplayName("FactorX_2_Grilles")]
        public virtual Nullable<double> FactorX_2_Grilles
        {
            get { return GetNullableValue<double>((int)Column.FactorX_2_Grilles); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// The LWAAddOnK columns use the same End_Sup, End_Ret and 2_Grilles suffixes as the
        /// FactorX columns above.
        /// </summary>
        [DisplayName("LWAAddOnK_End_Sup")]
        public virtual Nullable<double> LWAAddOnK_End_Sup
        {
            get { return GetNullableValue<double>((int)Column.LWAAddOnK_End_Sup); }
            set
            {
                ;
            }
        }

        [DisplayName("LWAAddOnK_End_Ret")]
        public virtual Nullable<double> LWAAddOnK_End_Ret
        {
            get { return GetNullableValue<double>((int)Column.LWAAddOnK_End_Ret); }
            set
            {
                ;
            }
        }

        [DisplayName("LWAAddOnK_2_Grilles")]
        public virtual Nullable<double> LWAAddOnK_2_Grilles
        {
            get { return GetNullableValue<double>((int)Column.LWAAddOnK_2_Grilles); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// The two Delta columns are the last enum members, so they are also the last two columns
        /// in the select list.
        /// </summary>
        [DisplayName("DeltaFactorX_SD_DP")]
        public virtual Nullable<double> DeltaFactorX_SD_DP
        {
            get { return GetNullableValue<double>((int)Column.DeltaFactorX_SD_DP); }
            set
            {
                ;
            }
        }

        [DisplayName("DeltaAddOn_SD_LWA_K")]
        public virtual Nullable<double> DeltaAddOn_SD_LWA_K
        {
            get { return GetNullableValue<double>((int)Column.DeltaAddOn_SD_LWA_K); }
            set
            {
                ;
            }
        }

        #endregion DB-Columns

        /// <summary>
        /// EditorBrowsable hides this constructor from IntelliSense.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public FireDampers_Acoustic_DataLegacy() : base()
        {
        }

        /// <summary>
        /// The reader is passed unchanged to the base constructor; the getters then index the row
        /// by Column ordinal.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public FireDampers_Acoustic_DataLegacy(IDataReader rdr) : base(rdr)
        {
        }

        internal static DataCollection<FireDampers_Acoustic_DataLegacy> GetList(DbConnection cn)
        {
            // Returns every row of the table, unfiltered.
            return new DataCollection<FireDampers_Acoustic_DataLegacy>(sql, cn);
        }

        internal static DataCollection<FireDampers_Acoustic_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended straight after the table name, so ToQuery must begin
            // with its own separator. A null condition throws NullReferenceException.
            return new DataCollection<FireDampers_Acoustic_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static FireDampers_Acoustic_DataLegacy GetByKey(int id, DbConnection cn)
        {
            // An AndCondition holding a single EqualCondition on Id. First throws
            // InvalidOperationException if no row has the Id, and returns the first row yielded if
            // several do.
            return GetList(new AndCondition(new List<IWhereCondition>() { 
                new EqualCondition(Column.Id, id)}.ToArray()), cn).First();
        }
    }

}
