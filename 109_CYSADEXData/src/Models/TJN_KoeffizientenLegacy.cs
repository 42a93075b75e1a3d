/*
 * Loads rows of [dbo].[TJN_Koeffizienten] as read-only objects exposing eight double columns, K1
 * to K8. The Column enum drives both the select list and each getter's row ordinal, so K1 is read
 * from position 0 and K8 from position 7. Only list access is offered, either the whole table or a
 * subset filtered by an IWhereCondition, with no key lookup.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
    public class TJN_KoeffizientenLegacy : DataCollectionItem
   {
       #region Constructors
        [EditorBrowsable(EditorBrowsableState.Never)]
        public TJN_KoeffizientenLegacy() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public TJN_KoeffizientenLegacy(IDataReader rdr) : base(rdr) { }
       #endregion 

        #region Properties
        [DisplayName("K1")]
        public virtual double K1 
        {
            // Read through GetNonNullableValue<double>, so the property type itself cannot carry
            // null; the empty setter discards assignments, as it does for every property here.
            get{ return GetNonNullableValue<double>((int)Column.K1); }
            set{}
        }
        
        [DisplayName("K2")]
        public virtual double K2 
        {
            get{ return GetNonNullableValue<double>((int)Column.K2); }
            set{}
        }
        
        [DisplayName("K3")]
        public virtual double K3 
        {
            get{ return GetNonNullableValue<double>((int)Column.K3); }
            set{}
        }
        
        [DisplayName("K4")]
        public virtual double K4 
        {
            get{ return GetNonNullableValue<double>((int)Column.K4); }
            set{}
        }
        
        [DisplayName("K5")]
        public virtual double K5 
        {
            get{ return GetNonNullableValue<double>((int)Column.K5); }
            set{}
        }
        
        [DisplayName("K6")]
        public virtual double K6 
        {
            get{ return GetNonNullableValue<double>((int)Column.K6); }
            set{}
        }
        
        [DisplayName("K7")]
        public virtual double K7 
        {
            get{ return GetNonNullableValue<double>((int)Column.K7); }
            set{}
        }
        
        [DisplayName("K8")]
        public virtual double K8 
        {
            get{ return GetNonNullableValue<double>((int)Column.K8); }
            set{}
        }
        
        #endregion
        #region Enumerations
        /// <summary>
        /// Members map to ordinals 0 to 7 and, through Enum.GetNames, to the select list in the
        /// same order; a new member must name an existing column of the table, and because both
        /// sides follow the enum it may be placed anywhere.
        /// </summary>
        public enum Column
        {
            K1,
            K2,
            K3,
            K4,
            K5,
            K6,
            K7,
            K8,
        }
        #endregion

        #region Collection Access
        private static string sql = string.Format("select {0} from [dbo].[TJN_Koeffizienten]", string.Join(", ", Enum.GetNames(typeof(Column))));
        
        internal static DataCollection<TJN_KoeffizientenLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<TJN_KoeffizientenLegacy>(sql, cn);
        }

        /// <summary>
        /// With no GetByKey in this class, this is the only way to narrow the rows; the condition
        /// text is concatenated straight onto the select, and a null condition throws
        /// NullReferenceException.
        /// </summary>
        internal static DataCollection<TJN_KoeffizientenLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<TJN_KoeffizientenLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        #endregion
   }
}
