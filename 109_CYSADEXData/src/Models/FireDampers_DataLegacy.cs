/*
 * Reads rows of the [FireDampers_Data] table into read-only objects whose getters index the row by
 * Column ordinal. GetCalcDataBySize turns a caller's series name and dimensions into the series
 * key and size text stored in the table. It fills these into a where-clause template and returns
 * the single matching row, or null when none matches. The GetList overloads run the plain select
 * or append a condition's query text. The Column enum supplies both the SQL column names and the
 * read indexes, so its order and spelling must match the table.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace CYSADEX.Data.Models
{
    public class FireDampers_DataLegacy : DataCollectionItem
    {
        /// <summary>
        /// A getter rather than a field, so it is built each time it is called, after the sql field
        /// has been initialized. {0} sits inside quotes in the template, but {1} does not, so the
        /// size argument must carry its own quotes.
        /// </summary>
        private static string sqlBySize
        {
            get { return sql + @" where serie = '{0}' and Size = {1}"; }
        }

        /// <summary>
        /// There are two cases. With no diameter, the size is taken as width x height and the
        /// series is mapped to a rectangular key. With a diameter, the size is the diameter and the
        /// series loses its "-EU" part. A null serie throws NullReferenceException in either case.
        /// </summary>
        public static FireDampers_DataLegacy GetCalcDataBySize(string serie, int? diameter, int? height, int? width, bool isLipSealRegion, DbConnection cn)
        {
            var size = string.Empty;
            var seriesDB = string.Empty;

            if (diameter == null)
            {
                // string.Format renders a null int? as empty. Width 500 and height 300 give
                // '500x300', while a null width with height 300 gives 'x300'.
                size = string.Format("'{0}x{1}'", width, height);
                // An ordinal comparison, so only this exact case and spelling maps to "FK-EU".
                if (serie.Equals("FK-EU-Airtransfer", StringComparison.Ordinal))
                {
                    seriesDB = "FK-EU";
                }
                else
                {
                    // Any serie other than "FKS-EU" ends up here. With isLipSealRegion true the
                    // key is "FK-EU-LD"; otherwise it is "FK-EU-AD". For example, serie "FK-EU"
                    // with isLipSealRegion false becomes "FK-EU-AD".
                    seriesDB = serie == "FKS-EU" ? "FKS-EU" : string.Format("FK-EU-{0}", isLipSealRegion ? "LD" : "AD");
                }
            }
            else
            {
                // Once a diameter is given, width, height and isLipSealRegion are ignored.
                // Diameter 250 gives size '250'.
                size = string.Format("'{0}'", diameter);
                // Removes every "-EU" occurrence, so serie "FKS-EU" with diameter 250 searches for
                // series "FKS".
                seriesDB = serie.Replace("-EU", string.Empty);
            }

            // Single quotes in the series key are doubled before it is placed inside the quoted
            // literal. The size is built only from the formatted integers and the quotes and x
            // added above. Example: "FK-EU-LD" and '500x300' produce "... where serie = 'FK-EU-LD'
            // and Size = '500x300'".
            var data = new DataCollection<FireDampers_DataLegacy>(string.Format(sqlBySize, seriesDB.Replace("'", "''"), size), cn);

            // More than one matching row is treated as an error and throws DataException, whose
            // message includes the series key and size.
            if (data.Count > 1)
                throw new DataException(string.Format("No data available  for {0}  with size {1} exists.", seriesDB, size));

            // No matching row returns null rather than throwing, so callers must check for null.
            return data.Count == 0 ? null : data.First();
        }

        /// <summary>
        /// Turns an optional integer into a SQL comparison fragment: 5 gives "= 5" and null gives
        /// "is Null".
        /// </summary>
        private static string GetValue(int? wert)
        {
            if (wert.HasValue)
                return "= " + wert.Value.ToString();
            return "is Null";
        }

        /// <summary>
        /// Produces a single select over [FireDampers_Data] listing all forty-one enum names in
        /// declaration order. GetCalcDataBySize and GetList both start from this text.
        /// </summary>
        private static string sql = string.Format("select {0} from [FireDampers_Data]", string.Join(", ", Enum.GetNames(typeof(Column))));

        #region DB-Columns
        /// <summary>
        /// Each member's ordinal is the column index its getter reads, and each name is used
        /// verbatim in the select list. Reordering, renaming or inserting a member changes both.
        /// </summary>
        public enum Column
        {
            Serie,
            Size,
            DorH,
            B,
            Length,
            ZetaOpen,
            Circular,
            Asize,
            Damper_h,
            Afree,
            Lipseal,
            NN,
            OffsetDL,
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
            X_End_Sup,
            X_End_Ret,
            X_2Grilles,
            K_End_Sup,
            K_End_Ret,
            K_T2Grilles,
            D_factor_X_SmokeDet_DP,
            D_addon_SmokeDet_LWA_K
        }

        [DisplayName("Serie")]
        public virtual String Serie
        {
            get { return GetStringValue((int)Column.Serie); }
            // Setters here and below discard the assigned value, so each object only reflects its
            // loaded row.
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
        /// In this table DorH, Length and OffsetDL are read as strings.
        /// </summary>
        [DisplayName("DorH")]
        public virtual String DorH
        {
            get { return GetStringValue((int)Column.DorH); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// B, Lipseal and NN are read with GetNullOrStringValue; the other string columns use
        /// GetStringValue.
        /// </summary>
        [DisplayName("B")]
        public virtual String B
        {
            get { return GetNullOrStringValue((int)Column.B); }
            set
            {
                ;
            }
        }

        [DisplayName("Length")]
        public virtual String Length
        {
            get { return GetStringValue((int)Column.Length); }
            set
            {
                ;
            }
        }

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
        /// Read as a non-nullable bool.
        /// </summary>
        [DisplayName("Circular")]
        public virtual bool Circular
        {
            get { return GetNonNullableValue<bool>((int)Column.Circular); }
            set
            {
                ;
            }
        }

        [DisplayName("Asize")]
        public virtual double Asize
        {
            get { return GetNonNullableValue<double>((int)Column.Asize); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// Damper_h is read as a nullable double, unlike the other numeric columns before the K
        /// block.
        /// </summary>
        [DisplayName("Damper_h")]
        public virtual Nullable<double> Damper_h
        {
            get { return GetNullableValue<double>((int)Column.Damper_h); }
            set
            {
                ;
            }
        }

        [DisplayName("Afree")]
        public virtual double Afree
        {
            get { return GetNonNullableValue<double>((int)Column.Afree); }
            set
            {
                ;
            }
        }

        [DisplayName("Lipseal")]
        public virtual String Lipseal
        {
            get { return GetNullOrStringValue((int)Column.Lipseal); }
            set
            {
                ;
            }
        }

        [DisplayName("NN")]
        public virtual String NN
        {
            get { return GetNullOrStringValue((int)Column.NN); }
            set
            {
                ;
            }
        }

        [DisplayName("OffsetDL")]
        public virtual String OffsetDL
        {
            get { return GetStringValue((int)Column.OffsetDL); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// From here through K2_LWA, every K1/K2 column is a non-nullable double, with each K1
        /// followed by its K2 for the same suffix.
        /// </summary>
        [DisplayName("K1Dp")]
        public virtual double K1Dp
        {
            get { return GetNonNullableValue<double>((int)Column.K1Dp); }
            set
            {
                ;
            }
        }

        [DisplayName("K2Dp")]
        public virtual double K2Dp
        {
            get { return GetNonNullableValue<double>((int)Column.K2Dp); }
            set
            {
                ;
            }
        }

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
        /// The End_Sup and End_Ret X and K columns are non-nullable doubles, while both 2Grilles
        /// variants are nullable.
        /// </summary>
        [DisplayName("X_End_Sup")]
        public virtual double X_End_Sup
        {
            get { return GetNonNullableValue<double>((int)Column.X_End_Sup); }
            set
            {
                ;
            }
        }

        [DisplayName("X_End_Ret")]
        public virtual double X_End_Ret
        {
            get { return GetNonNullableValue<double>((int)Column.X_End_Ret); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// Nullable, so rows without a 2Grilles value must be checked with HasValue.
        /// </summary>
        [DisplayName("X_2Grilles")]
        public virtual Nullable<double> X_2Grilles
        {
            get { return GetNullableValue<double>((int)Column.X_2Grilles); }
            set
            {
                ;
            }
        }

        [DisplayName("K_End_Sup")]
        public virtual double K_End_Sup
        {
            get { return GetNonNullableValue<double>((int)Column.K_End_Sup); }
            set
            {
                ;
            }
        }

        [DisplayName("K_End_Ret")]
        public virtual double K_End_Ret
        {
            get { return GetNonNullableValue<double>((int)Column.K_End_Ret); }
            set
            {
                ;
            }
        }

        [DisplayName("K_T2Grilles")]
        public virtual Nullable<double> K_T2Grilles
        {
            get { return GetNullableValue<double>((int)Column.K_T2Grilles); }
            set
            {
                ;
            }
        }

        /// <summary>
        /// The two smoke-detector delta columns are the last enum members and are read as
        /// non-nullable doubles.
        /// </summary>
        [DisplayName("D_factor_X_SmokeDet_DP")]
        public virtual double D_factor_X_SmokeDet_DP
        {
            get { return GetNonNullableValue<double>((int)Column.D_factor_X_SmokeDet_DP); }
            set
            {
                ;
            }
        }

        [DisplayName("D_addon_SmokeDet_LWA_K")]
        public virtual double D_addon_SmokeDet_LWA_K
        {
            get { return GetNonNullableValue<double>((int)Column.D_addon_SmokeDet_LWA_K); }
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
        public FireDampers_DataLegacy() : base()
        {
        }

        /// <summary>
        /// The reader is passed unchanged to the base constructor.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public FireDampers_DataLegacy(IDataReader rdr) : base(rdr)
        {
        }

        internal static DataCollection<FireDampers_DataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<FireDampers_DataLegacy>(sql, cn);
        }

        internal static DataCollection<FireDampers_DataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is concatenated directly onto the table name, so ToQuery must
            // supply its own leading separator. A null condition throws NullReferenceException.
            return new DataCollection<FireDampers_DataLegacy>(sql + whereCondition.ToQuery(), cn);
        }
    }
}
