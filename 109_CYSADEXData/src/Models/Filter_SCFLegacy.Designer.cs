using System;
using System.ComponentModel;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataRetrieval.Interfaces;
using CYSADEX.Localization;
using CYSADEX.Data.Models.Interfaces;
using CYSADEX.Data.Utils;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// The class representing an object from Filter_SCF table
    /// </summary>
    public class Filter_SCFLegacy : DataCollectionItem
    {
        /// <summary>
        /// Enum that contains names of columns of Filter_SCF table
        /// </summary>
        public enum Column
        {
            /// <summary>
            /// decimal Hoehe
            /// </summary>
            Hoehe,
            /// <summary>
            /// decimal Breite
            /// </summary>
            Breite,
            /// <summary>
            /// decimal Tiefe
            /// </summary>
            Tiefe,
            /// <summary>
            /// string Variante
            /// </summary>
            Variante,
            /// <summary>
            /// decimal Spanntiefe
            /// </summary>
            Spanntiefe,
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
        public Filter_SCFLegacy()
            : base()
        {
        }

        /// <summary>
        /// Constructor is used only for internal needs of class. Do not use it.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public Filter_SCFLegacy(System.Data.IDataReader rdr)
            : base(rdr)
        {
        }
        #endregion

        #region Simple properties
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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_SCF, BECAUSE THIS TABLE IS NOT editable!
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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_SCF, BECAUSE THIS TABLE IS NOT editable!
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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_SCF, BECAUSE THIS TABLE IS NOT editable!
            }
        }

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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_SCF, BECAUSE THIS TABLE IS NOT editable!
            }
        }

        /// <summary>
        /// decimal Spanntiefe
        /// </summary>
        [DisplayName("Spanntiefe")]
        public virtual decimal Spanntiefe
        {
            get
            {
                return GetNonNullableValue<decimal>((int)Column.Spanntiefe);
            }
            set
            {
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_SCF, BECAUSE THIS TABLE IS NOT editable!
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
//#DATAOBJECTCREATOR: PROPERTY CANNOT CHANGE VALUES IN TABLE Filter_SCF, BECAUSE THIS TABLE IS NOT editable!
            }
        }

#line hidden
        #endregion

        #region static methods
        private static string sql = string.Format("select {0} from [dbo].[Filter_SCF]", string.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<Filter_SCFLegacy> GetList(System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_SCFLegacy>(sql, cn);
        }

        internal static DataCollection<Filter_SCFLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            return new DataCollection<Filter_SCFLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        #endregion

        #region GetByKey
        internal static Filter_SCFLegacy GetByKey(decimal hoehe,decimal breite,decimal tiefe,string variante,decimal spanntiefe, System.Data.Common.DbConnection cn)
        {
            AndCondition andCondition = new AndCondition(new EqualCondition(Column.Hoehe, hoehe), new EqualCondition(Column.Breite, breite), new EqualCondition(Column.Tiefe, tiefe), new EqualCondition(Column.Variante, variante), new EqualCondition(Column.Spanntiefe, spanntiefe));
            return GetList(andCondition, cn).First();
        }
        #endregion
     }
}
