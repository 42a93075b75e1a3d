using System;
using System.ComponentModel;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataRetrieval.Interfaces;
using CYSADEX.Localization;
using CYSADEX.Data.Models.Interfaces;
using CYSADEX.Data.Utils;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// The class representing an object from Filter_SIF table
    /// </summary>
    public class Filter_SIFLegacy : DataCollectionItem, IFilter_Casting
    {
        /// <summary>
        /// Variant
        /// </summary>
        [DisplayName("Variant")]
        public virtual string Variant
        {
            get
            {
                return Variante;
            }
        }

        /// <summary>
        /// Nominal Size
        /// </summary>
        [DisplayName("NominalSize")]
        public virtual string NominalSize
        {
            get
            {
                return Convert.ToString(Breite.ToString() + "x" + Hoehe.ToString() + "x" + Tiefe.ToString());
            }
        }

        /// <summary>
        /// Filter Width
        /// </summary>
        [DisplayName("FilterWidth")]
        public virtual int FilterWidth
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Filter Height
        /// </summary>
        [DisplayName("FilterHeight")]
        public virtual int FilterHeight
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Filter Depth
        /// </summary>
        [DisplayName("FilterDepth")]
        public virtual int FilterDepth
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Casing
        /// </summary>
        [DisplayName("Casing")]
        public virtual int Casing
        {
            get
            {
                return 0;
            }
        }

        /// <summary>
        /// Horizontal
        /// </summary>
        [DisplayName("Horizontal")]
        public virtual double Horizontal
        {
            get
            {
                return Convert.ToDouble(horizontal);
            }
        }

        /// <summary>
        /// Vertical
        /// </summary>
        [DisplayName("Vertical")]
        public virtual double Vertical
        {
            get
            {
                return Convert.ToDouble(vertikal);
            }
        }

        /// <summary>
        /// Weight
        /// </summary>
        [DisplayName("Weight")]
        public virtual double Weight
        {
            get
            {
                return Convert.ToDouble(Gewicht);
            }
        }

        /// <summary>
        /// Enum that contains names of columns of Filter_SIF table
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// string Variante
            /// </summary>
            Variante,
            /// <summary>
            /// int Breite
            /// </summary>
            Breite,
            /// <summary>
            /// int Hoehe
            /// </summary>
            Hoehe,
            /// <summary>
            /// int Tiefe
            /// </summary>
            Tiefe,
            /// <summary>
            /// decimal horizontal
            /// </summary>
            horizontal,
            /// <summary>
            /// decimal vertikal
            /// </summary>
            vertikal,
            /// <summary>
            /// decimal Gewicht
            /// </summary>
            Gewicht,
        }

        #region Constructors
        /// <summary>
        /// Constructor is used only for internal needs of class. Do not use it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_SIFLegacy()
            : base()
        {
        }

        /// <summary>
        /// Constructor is used only for internal needs of class. Do not use it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_SIFLegacy(System.Data.IDataReader rdr)
            : base(rdr)
        {
        }
        #endregion

        #region Simple properties
        /// <summary>
        /// string Variante
        /// </summary>
        [DisplayName("Variante")]
        public virtual string Variante
        {
            get
            {
                return GetStringValue((int)Column.Variante);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_SIF, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// int Breite
        /// </summary>
        [DisplayName("Breite")]
        public virtual int Breite
        {
            get
            {
                return GetNonNullableValue<int>((int)Column.Breite);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_SIF, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// int Hoehe
        /// </summary>
        [DisplayName("Hoehe")]
        public virtual int Hoehe
        {
            get
            {
                return GetNonNullableValue<int>((int)Column.Hoehe);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_SIF, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// int Tiefe
        /// </summary>
        [DisplayName("Tiefe")]
        public virtual int Tiefe
        {
            get
            {
                return GetNonNullableValue<int>((int)Column.Tiefe);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_SIF, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal horizontal
        /// </summary>
        [DisplayName("horizontal")]
        public virtual decimal horizontal
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.horizontal);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_SIF, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal vertikal
        /// </summary>
        [DisplayName("vertikal")]
        public virtual decimal vertikal
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.vertikal);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_SIF, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal Gewicht
        /// </summary>
        [DisplayName("Gewicht")]
        public virtual decimal Gewicht
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.Gewicht);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_SIF, BECAUSE THIS TABLE IS NOT editable!
            }
        }

#line hidden
        #endregion

        #region static methods
        private static string sql = string.Format("select {0} from [dbo].[Filter_SIF]", string.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<Filter_SIFLegacy> GetList(System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_SIFLegacy>(sql, cn);
        }

        internal static DataCollection<Filter_SIFLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_SIFLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        #endregion

     }
}
