using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System.ComponentModel;
using System.Data.Common;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Class related to DataLegacy table 'FireDampers_Acoustic_Data'
    /// </summary>
    public class FireDampers_Acoustic_DataLegacy : DataCollectionItem
    {
        /// <summary>
        /// Built once per type from the Column names, e.g. "select Id, Type, Size, ... from
        /// [FireDampers_Acoustic_Data]"; a member added to Column is queried automatically and must
        /// exist as a column of that name.
        /// </summary>
        private static string sql = string.Format("select {0} from [FireDampers_Acoustic_Data]", string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// enumeration over the 42 columns
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// The select list and every getter's field index both come from this order, so
            /// reordering members shifts which field each property reads.
            /// </summary>
            Id,
            Type,
            Size,
            /// <summary>
            /// DorH is an int here but a one-character string in the FireDampers_Data model, so
            /// values from the two tables cannot be compared without conversion.
            /// </summary>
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
            /// <summary>
            /// K1 and K2 come in pairs, one pair for the pressure drop, one for each octave band
            /// from 63 Hz to 8 kHz, and one for LWA; keep each pair adjacent and in this order.
            /// </summary>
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
            /// <summary>
            /// The last eight members are nullable in the table; their getters return double? and
            /// may be empty for a given row.
            /// </summary>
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
        /// Constructor for an empty instance
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public FireDampers_Acoustic_DataLegacy() { }

        /// <summary>
        /// Constructor taking IDataReader as parmater
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public FireDampers_Acoustic_DataLegacy(IDataReader rdr) : base(rdr)
        {
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Int32   Int32   not null
        /// </remarks>
        /// </summary>
        [DisplayName("Id")]
        public virtual int Id
        {
            // Reads by ordinal, so the value stays correct only while the enum order matches the
            // generated select list.
            get { return GetNonNullableValue<int>((int)Column.Id); }
            // The setter is empty: assigned values are discarded.
            set { }
        }
        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.String   Char(10)   not null
        /// </remarks>
        /// </summary>
        [DisplayName("Type")]
        public virtual string Type
        {
            get { return GetStringValue((int)Column.Type); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.String   Char(12)   not null
        /// </remarks>
        /// </summary>
        [DisplayName("Size")]
        public virtual string Size
        {
            get { return GetStringValue((int)Column.Size); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Int32   Int32   not null
        /// </remarks>
        /// </summary>
        [DisplayName("DorH")]
        public virtual int DorH
        {
            // DorH is declared not null here and read as int; a database null would fail in the
            // non-nullable read.
            get { return GetNonNullableValue<int>((int)Column.DorH); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Int32   Int32   
        /// </remarks>
        /// </summary>
        [DisplayName("B")]
        public virtual int? B
        {
            // B allows null, unlike DorH, so only some rows carry a second dimension.
            get { return GetNullableValue<int>((int)Column.B); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Int32   Int32   not null
        /// </remarks>
        /// </summary>
        [DisplayName("Length")]
        public virtual int Length
        {
            get { return GetNonNullableValue<int>((int)Column.Length); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("ZetaOpen")]
        public virtual double ZetaOpen
        {
            get { return GetNonNullableValue<double>((int)Column.ZetaOpen); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Char   Char(1)   not null
        /// </remarks>
        /// </summary>
        [DisplayName("CircularOrSquare")]
        public virtual string CircularOrSquare
        {
            // A one-character code read as a string; callers compare text, not a char.
            get { return GetStringValue((int)Column.CircularOrSquare); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("ASize")]
        public virtual double ASize
        {
            get { return GetNonNullableValue<double>((int)Column.ASize); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Int32   Int32   not null
        /// </remarks>
        /// </summary>
        [DisplayName("Damper_h")]
        public virtual int Damper_h
        {
            get { return GetNonNullableValue<int>((int)Column.Damper_h); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("AFree")]
        public virtual double AFree
        {
            get { return GetNonNullableValue<double>((int)Column.AFree); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.String   Char(15)   not null
        /// </remarks>
        /// </summary>
        [DisplayName("InstallationType")]
        public virtual string InstallationType
        {
            get { return GetStringValue((int)Column.InstallationType); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Char   Char(1)   
        /// </remarks>
        /// </summary>
        [DisplayName("SmokeDetector")]
        public virtual string SmokeDetector
        {
            // SmokeDetector may be null, so it uses the null-tolerant string read.
            get { return GetNullOrStringValue((int)Column.SmokeDetector); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Int32   Int32   not null
        /// </remarks>
        /// </summary>
        [DisplayName("OffsetDeltaL")]
        public virtual int OffsetDeltaL
        {
            get { return GetNonNullableValue<int>((int)Column.OffsetDeltaL); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K1_Dp")]
        public virtual double K1_Dp
        {
            get { return GetNonNullableValue<double>((int)Column.K1_Dp); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Int32   Int32   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K2_DP")]
        public virtual int K2_DP
        {
            // K2_DP is an int while every other K value is a double; a fractional value in this
            // column would not fit the int read.
            get { return GetNonNullableValue<int>((int)Column.K2_DP); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K1_63")]
        public virtual double K1_63
        {
            get { return GetNonNullableValue<double>((int)Column.K1_63); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K2_63")]
        public virtual double K2_63
        {
            get { return GetNonNullableValue<double>((int)Column.K2_63); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K1_125")]
        public virtual double K1_125
        {
            get { return GetNonNullableValue<double>((int)Column.K1_125); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K2_125")]
        public virtual double K2_125
        {
            get { return GetNonNullableValue<double>((int)Column.K2_125); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K1_250")]
        public virtual double K1_250
        {
            get { return GetNonNullableValue<double>((int)Column.K1_250); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K2_250")]
        public virtual double K2_250
        {
            get { return GetNonNullableValue<double>((int)Column.K2_250); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K1_500")]
        public virtual double K1_500
        {
            get { return GetNonNullableValue<double>((int)Column.K1_500); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K2_500")]
        public virtual double K2_500
        {
            get { return GetNonNullableValue<double>((int)Column.K2_500); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K1_1k")]
        public virtual double K1_1k
        {
            get { return GetNonNullableValue<double>((int)Column.K1_1k); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K2_1k")]
        public virtual double K2_1k
        {
            get { return GetNonNullableValue<double>((int)Column.K2_1k); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K1_2k")]
        public virtual double K1_2k
        {
            get { return GetNonNullableValue<double>((int)Column.K1_2k); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K2_2k")]
        public virtual double K2_2k
        {
            get { return GetNonNullableValue<double>((int)Column.K2_2k); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K1_4k")]
        public virtual double K1_4k
        {
            get { return GetNonNullableValue<double>((int)Column.K1_4k); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K2_4k")]
        public virtual double K2_4k
        {
            get { return GetNonNullableValue<double>((int)Column.K2_4k); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K1_8k")]
        public virtual double K1_8k
        {
            get { return GetNonNullableValue<double>((int)Column.K1_8k); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K2_8k")]
        public virtual double K2_8k
        {
            get { return GetNonNullableValue<double>((int)Column.K2_8k); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K1_LWA")]
        public virtual double K1_LWA
        {
            get { return GetNonNullableValue<double>((int)Column.K1_LWA); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K2_LWA")]
        public virtual double K2_LWA
        {
            get { return GetNonNullableValue<double>((int)Column.K2_LWA); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("FactorX_End_Sup")]
        public virtual double? FactorX_End_Sup
        {
            // The factor and add-on columns allow null, so each getter returns double? and callers
            // must supply a fallback for rows without them.
            get { return GetNullableValue<double>((int)Column.FactorX_End_Sup); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("FactorX_End_Ret")]
        public virtual double? FactorX_End_Ret
        {
            get { return GetNullableValue<double>((int)Column.FactorX_End_Ret); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("FactorX_2_Grilles")]
        public virtual double? FactorX_2_Grilles
        {
            get { return GetNullableValue<double>((int)Column.FactorX_2_Grilles); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("LWAAddOnK_End_Sup")]
        public virtual double? LWAAddOnK_End_Sup
        {
            get { return GetNullableValue<double>((int)Column.LWAAddOnK_End_Sup); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("LWAAddOnK_End_Ret")]
        public virtual double? LWAAddOnK_End_Ret
        {
            get { return GetNullableValue<double>((int)Column.LWAAddOnK_End_Ret); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("LWAAddOnK_2_Grilles")]
        public virtual double? LWAAddOnK_2_Grilles
        {
            get { return GetNullableValue<double>((int)Column.LWAAddOnK_2_Grilles); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("DeltaFactorX_SD_DP")]
        public virtual double? DeltaFactorX_SD_DP
        {
            get { return GetNullableValue<double>((int)Column.DeltaFactorX_SD_DP); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("DeltaAddOn_SD_LWA_K")]
        public virtual double? DeltaAddOn_SD_LWA_K
        {
            get { return GetNullableValue<double>((int)Column.DeltaAddOn_SD_LWA_K); }
            set { }
        }

        /// <summary>
        /// Returns every row of the table with no filter.
        /// </summary>
        internal static DataCollection<FireDampers_Acoustic_DataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<FireDampers_Acoustic_DataLegacy>(sql, cn);
        }




        /// <summary>
        /// The condition's text is concatenated straight onto the select, so it must begin with its
        /// own where or separator.
        /// </summary>
        internal static DataCollection<FireDampers_Acoustic_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<FireDampers_Acoustic_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// First() throws InvalidOperationException when no row matches the Id.
        /// </summary>
        internal static FireDampers_Acoustic_DataLegacy GetByKey(int id, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition>
                    {
                        new EqualCondition(Column.Id, id)
                    }.ToArray()), cn).First();
        }
    }
}
