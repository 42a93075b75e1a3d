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
    /// The class representing an object from Filter_TFM table
    /// </summary>
    public class Filter_TFMLegacy : DataCollectionItem
    {
        /// <summary>
        /// Enum that contains names of columns of Filter_TFM table
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// decimal Breite
            /// </summary>
            Breite,
            /// <summary>
            /// decimal Hoehe
            /// </summary>
            Hoehe,
            /// <summary>
            /// decimal BreiteFilter
            /// </summary>
            BreiteFilter,
            /// <summary>
            /// decimal HoeheFilter
            /// </summary>
            HoeheFilter,
            /// <summary>
            /// decimal A
            /// </summary>
            A,
            /// <summary>
            /// decimal B
            /// </summary>
            B,
            /// <summary>
            /// decimal L
            /// </summary>
            L,
            /// <summary>
            /// decimal M
            /// </summary>
            M,
            /// <summary>
            /// decimal Durchmesser
            /// </summary>
            Durchmesser,
            /// <summary>
            /// decimal Gewicht
            /// </summary>
            Gewicht,
            /// <summary>
            /// decimal TiefeFilter1
            /// </summary>
            TiefeFilter1,
            /// <summary>
            /// decimal TiefeFilter2
            /// </summary>
            TiefeFilter2,
        }

        #region Constructors
        /// <summary>
        /// Constructor is used only for internal needs of class. Do not use it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_TFMLegacy()
            : base()
        {
        }

        /// <summary>
        /// Constructor is used only for internal needs of class. Do not use it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_TFMLegacy(System.Data.IDataReader rdr)
            : base(rdr)
        {
        }
        #endregion

        #region Simple properties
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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFM, BECAUSE THIS TABLE IS NOT editable!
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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFM, BECAUSE THIS TABLE IS NOT editable!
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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFM, BECAUSE THIS TABLE IS NOT editable!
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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFM, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal A
        /// </summary>
        [DisplayName("A")]
        public virtual decimal A
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.A);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFM, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal B
        /// </summary>
        [DisplayName("B")]
        public virtual decimal B
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.B);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFM, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal L
        /// </summary>
        [DisplayName("L")]
        public virtual decimal L
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.L);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFM, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal M
        /// </summary>
        [DisplayName("M")]
        public virtual decimal M
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.M);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFM, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal Durchmesser
        /// </summary>
        [DisplayName("Durchmesser")]
        public virtual decimal Durchmesser
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.Durchmesser);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFM, BECAUSE THIS TABLE IS NOT editable!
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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFM, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal TiefeFilter1
        /// </summary>
        [DisplayName("TiefeFilter1")]
        public virtual decimal TiefeFilter1
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.TiefeFilter1);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFM, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal TiefeFilter2
        /// </summary>
        [DisplayName("TiefeFilter2")]
        public virtual decimal TiefeFilter2
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.TiefeFilter2);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_TFM, BECAUSE THIS TABLE IS NOT editable!
            }
        }

#line hidden
        #endregion

        #region static methods
        private static string sql = string.Format("select {0} from [dbo].[Filter_TFM]", string.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<Filter_TFMLegacy> GetList(System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_TFMLegacy>(sql, cn);
        }

        internal static DataCollection<Filter_TFMLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_TFMLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        #endregion

     }
}
