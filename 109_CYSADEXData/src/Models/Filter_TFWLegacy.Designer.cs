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
    /// The class representing an object from Filter_TFW table
    /// </summary>
    public class Filter_TFWLegacy : DataCollectionItem
    {
        /// <summary>
        /// Enum that contains names of columns of Filter_TFW table
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// string Frontdurchlass
            /// </summary>
            Frontdurchlass,
            /// <summary>
            /// decimal Breite
            /// </summary>
            Breite,
            /// <summary>
            /// decimal Hoehe
            /// </summary>
            Hoehe,
            /// <summary>
            /// decimal Tiefe
            /// </summary>
            Tiefe,
            /// <summary>
            /// decimal BreiteFilter
            /// </summary>
            BreiteFilter,
            /// <summary>
            /// decimal HoeheFilter
            /// </summary>
            HoeheFilter,
            /// <summary>
            /// decimal TiefeFilter
            /// </summary>
            TiefeFilter,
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
        public Filter_TFWLegacy()
            : base()
        {
        }

        /// <summary>
        /// Constructor is used only for internal needs of class. Do not use it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_TFWLegacy(System.Data.IDataReader rdr)
            : base(rdr)
        {
        }
        #endregion

        #region Simple properties
        /// <summary>
        /// string Frontdurchlass
        /// </summary>
        [DisplayName("Frontdurchlass")]
        public virtual string Frontdurchlass
        {
            get
            {
                return GetStringValue((int)Column.Frontdurchlass);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFW, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal Breite
        /// </summary>
        [DisplayName("Breite")]
        public virtual decimal Breite
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.Breite);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFW, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal Hoehe
        /// </summary>
        [DisplayName("Hoehe")]
        public virtual decimal Hoehe
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.Hoehe);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFW, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal Tiefe
        /// </summary>
        [DisplayName("Tiefe")]
        public virtual decimal Tiefe
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.Tiefe);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFW, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal BreiteFilter
        /// </summary>
        [DisplayName("BreiteFilter")]
        public virtual decimal BreiteFilter
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.BreiteFilter);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFW, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal HoeheFilter
        /// </summary>
        [DisplayName("HoeheFilter")]
        public virtual decimal HoeheFilter
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.HoeheFilter);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFW, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal TiefeFilter
        /// </summary>
        [DisplayName("TiefeFilter")]
        public virtual decimal TiefeFilter
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.TiefeFilter);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFW, BECAUSE THIS TABLE IS NOT editable!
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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFW, BECAUSE THIS TABLE IS NOT editable!
            }
        }

#line hidden
        #endregion

        #region static methods
        private static string sql = string.Format("select {0} from [dbo].[Filter_TFW]", string.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<Filter_TFWLegacy> GetList(System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_TFWLegacy>(sql, cn);
        }

        internal static DataCollection<Filter_TFWLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_TFWLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        #endregion

     }
}
