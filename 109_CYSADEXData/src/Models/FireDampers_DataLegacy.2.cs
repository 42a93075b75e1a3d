using System;
using System.Data;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Utils;
using System.ComponentModel;
using System.Data.Common;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Class related to DataLegacy table 'FireDampers_Data'
    /// </summary>
    public class FireDampers_DataLegacy : DataCollectionItem
    {
        /// <summary>
        /// Built once per type from the Column names, e.g. "select Serie, Size, ... from
        /// [FireDampers_Data]"; sqlBySize appends its where clause to this text.
        /// </summary>
        private static string sql = string.Format("select {0} from [FireDampers_Data]", string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// enumeration over the 41 columns
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// Member names become the selected column names and their ordinals the field indexes,
            /// so order and spelling must both match the table.
            /// </summary>
            Serie,
            Size,
            /// <summary>
            /// In this table DorH is one character and is read as a string, unlike the int DorH of
            /// the acoustic table.
            /// </summary>
            DorH,
            B,
            /// <summary>
            /// Length is selected like any other column and read as a string.
            /// </summary>
            Length,
            ZetaOpen,
            /// <summary>
            /// Circular is a bit column read as bool.
            /// </summary>
            Circular,
            Asize,
            Damper_h,
            Afree,
            Lipseal,
            NN,
            OffsetDL,
            /// <summary>
            /// This table names the pressure-drop pair K1Dp and K2Dp without the underscore used in
            /// the acoustic table, and both are doubles here.
            /// </summary>
            K1Dp,
            K2Dp,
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
            /// Unlike the acoustic table, X_End_Sup, X_End_Ret, K_End_Sup, K_End_Ret and the smoke
            /// detector deltas are declared not null; only X_2Grilles and K_T2Grilles may be null.
            /// </summary>
            X_End_Sup,
            X_End_Ret,
            X_2Grilles,
            K_End_Sup,
            K_End_Ret,
            K_T2Grilles,
            D_factor_X_SmokeDet_DP,
            D_addon_SmokeDet_LWA_K
        }

        /// <summary>
        /// Constructor for an empty instance
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public FireDampers_DataLegacy() { }

        /// <summary>
        /// Constructor taking IDataReader as parmater
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public FireDampers_DataLegacy(IDataReader rdr) : base(rdr)
        {
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.String   Char(15)   not null
        /// </remarks>
        /// </summary>
        [DisplayName("Serie")]
        public virtual string Serie
        {
            // Serie is the value GetCalcDataBySize filters on.
            get { return GetStringValue((int)Column.Serie); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.String   Char(15)   not null
        /// </remarks>
        /// </summary>
        [DisplayName("Size")]
        public virtual string Size
        {
            // Size holds either "WxH" or a single diameter as text, matching the literal
            // GetCalcDataBySize builds.
            get { return GetStringValue((int)Column.Size); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Char   Char(1)   not null
        /// </remarks>
        /// </summary>
        [DisplayName("DorH")]
        public virtual string DorH
        {
            get { return GetStringValue((int)Column.DorH); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Int32   Int32   
        /// </remarks>
        /// </summary>
        [DisplayName("B")]
        public virtual string B
        {
            // B is described as an integer column in the remarks but is read as a nullable string.
            get { return GetNullOrStringValue((int)Column.B); }
            set { }
        }

        /// <summary>
        /// Needed for Multi-length Serie (size resolved using additional length)
        /// </summary>
        [DisplayName("Length")]
        public virtual string Length
        {
            // Length is read with the plain string read, so a database null is not expected here.
            get { return GetStringValue((int)Column.Length); }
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
        ///  in DataBase: System.Boolean   Bit   not null
        /// </remarks>
        /// </summary>
        [DisplayName("Circular")]
        public virtual bool Circular
        {
            get { return GetNonNullableValue<bool>((int)Column.Circular); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("Asize")]
        public virtual double Asize
        {
            get { return GetNonNullableValue<double>((int)Column.Asize); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("Damper_h")]
        public virtual double? Damper_h
        {
            get { return GetNullableValue<double>((int)Column.Damper_h); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("Afree")]
        public virtual double Afree
        {
            get { return GetNonNullableValue<double>((int)Column.Afree); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Char   Char(1)   
        /// </remarks>
        /// </summary>
        [DisplayName("Lipseal")]
        public virtual string Lipseal
        {
            // Lipseal may be null, so it uses the null-tolerant read.
            get { return GetNullOrStringValue((int)Column.Lipseal); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.String   Char(2)   
        /// </remarks>
        /// </summary>
        [DisplayName("NN")]
        public virtual string NN
        {
            get { return GetNullOrStringValue((int)Column.NN); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Int32   Int32   not null
        /// </remarks>
        /// </summary>
        [DisplayName("OffsetDL")]
        public virtual string OffsetDL
        {
            // OffsetDL is described as an integer column in the remarks but is read as a string.
            get { return GetStringValue((int)Column.OffsetDL); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K1Dp")]
        public virtual double K1Dp
        {
            get { return GetNonNullableValue<double>((int)Column.K1Dp); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K2Dp")]
        public virtual double K2Dp
        {
            get { return GetNonNullableValue<double>((int)Column.K2Dp); }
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
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("X_End_Sup")]
        public virtual double X_End_Sup
        {
            // Read as non-nullable double, so a null in this column would fail on access.
            get { return GetNonNullableValue<double>((int)Column.X_End_Sup); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("X_End_Ret")]
        public virtual double X_End_Ret
        {
            get { return GetNonNullableValue<double>((int)Column.X_End_Ret); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("X_2Grilles")]
        public virtual double? X_2Grilles
        {
            // X_2Grilles may be null; callers must handle a missing value.
            get { return GetNullableValue<double>((int)Column.X_2Grilles); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K_End_Sup")]
        public virtual double K_End_Sup
        {
            get { return GetNonNullableValue<double>((int)Column.K_End_Sup); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("K_End_Ret")]
        public virtual double K_End_Ret
        {
            get { return GetNonNullableValue<double>((int)Column.K_End_Ret); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   
        /// </remarks>
        /// </summary>
        [DisplayName("K_T2Grilles")]
        public virtual double? K_T2Grilles
        {
            get { return GetNullableValue<double>((int)Column.K_T2Grilles); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("D_factor_X_SmokeDet_DP")]
        public virtual double D_factor_X_SmokeDet_DP
        {
            get { return GetNonNullableValue<double>((int)Column.D_factor_X_SmokeDet_DP); }
            set { }
        }

        /// <summary>        
        ///         /// <remarks>
        ///  in DataBase: System.Double   Float   not null
        /// </remarks>
        /// </summary>
        [DisplayName("D_addon_SmokeDet_LWA_K")]
        public virtual double D_addon_SmokeDet_LWA_K
        {
            get { return GetNonNullableValue<double>((int)Column.D_addon_SmokeDet_LWA_K); }
            set { }
        }


        /// <summary>
        /// Returns every row of the table with no filter.
        /// </summary>
        internal static DataCollection<FireDampers_DataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<FireDampers_DataLegacy>(sql, cn);
        }


        /// <summary>
        /// The condition's text is concatenated straight onto the select, so it must start with its
        /// own where or separator.
        /// </summary>
        internal static DataCollection<FireDampers_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<FireDampers_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Gets the calculation data for the firedampers by first or optional both sizes given. 
        /// </summary>
        /// <param name="serie">Serie</param>
        /// <param name="diameter">Diameter</param>
        /// <param name="height">Height</param>
        /// <param name="width">Width</param>
        /// <param name="isLipSealRegion">Dynamic: LD, AD</param>
        public static FireDampers_DataLegacy GetCalcDataBySize(string serie, int? diameter, int? height, int? width, bool isLipSealRegion, DbConnection cn)
        {
            // Holds the Size comparison as a quoted SQL literal, because sqlBySize inserts {1}
            // without quotes.
            string sizeValue = string.Empty;
            // Holds the value compared against the serie column, which differs from the serie
            // argument for most inputs.
            string lipsealValue = string.Empty;
            // Diameter decides the shape: any diameter means circular, and height and width are
            // then ignored.
            if (!diameter.HasValue)
            {
                //Rectangle
                sizeValue = string.Format("'{0}x{1}'", width, height);
                // Rectangular mapping: "FK-EU-Airtransfer" becomes "FK-EU", "FKS-EU" stays as is,
                // and any other serie becomes "FK-EU-LD" when isLipSealRegion is true or
                // "FK-EU-AD" when it is false.
                if (serie.Equals("FK-EU-Airtransfer")) lipsealValue = "FK-EU";
                else lipsealValue = serie == "FKS-EU" ? "FKS-EU" : string.Format("FK-EU-{0}", isLipSealRegion ? "LD" : "AD");
            }
            else
            {
                //Circular
                sizeValue = string.Format("'{0}'", diameter);
                // Circular mapping removes every "-EU", e.g. "FKS-EU" becomes "FKS"; a serie
                // without "-EU" is passed through unchanged. A null serie throws here or at the
                // Equals call above.
                lipsealValue = serie.Replace("-EU", string.Empty);
            }

            // Width 400 and height 200 with serie "FKS-EU" give "... where serie = 'FKS-EU' and
            // Size = '400x200'".
            FireDampers_DataLegacy result = null;
            // Single quotes in the serie text are doubled before being placed inside the quoted
            // literal.
            DataCollection<FireDampers_DataLegacy> collection = new DataCollection<FireDampers_DataLegacy>(string.Format(sqlBySize, lipsealValue.Replace("'", "''"), sizeValue), cn);
            // More than one matching row is treated as ambiguous and raises a DataException.
            if (collection.Count > 1)
                throw new DataException(string.Format("No data available  for {0}  with size {1} exists.", lipsealValue, sizeValue));
            // No matching row returns null, unlike GetByKey in the other models, which throws.
            if (collection.Count == 0)
                return null;
            result = collection.First();
            return result;
        }
        /// <summary>
        /// The format places {0} inside quotes and {1} bare, so the caller must quote the size
        /// value itself.
        /// </summary>
        private static string sqlBySize
        {
            get
            {
                return sql + " where serie = '{0}' and Size = {1}";
            }
        }

        /// <summary>
        /// Produces "= 5" for a value and "is Null" for none.
        /// </summary>
        private static string GetValue(int? wert)
        {
            return wert.HasValue ? "= " + wert.Value.ToString() : "is Null";
        }
    }
}
