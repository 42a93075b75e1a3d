/*
 * Reads rows of [dbo].[TJN_Korrekturwerte], looked up by the combination of Groesse, Variante and
 * Neigungswinkel, each row carrying the doubles DPx and Lwa. Getters fetch by the ordinal of their
 * Column member, and the select list is generated from the same enum, so Groesse is position 0 and
 * Lwa position 4. GetByKey joins three equality conditions with AndCondition and returns the first
 * matching row.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
    public class TJN_KorrekturwerteLegacy : DataCollectionItem
   {
       #region Constructors
        [EditorBrowsable(EditorBrowsableState.Never)]
        public TJN_KorrekturwerteLegacy() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public TJN_KorrekturwerteLegacy(IDataReader rdr) : base(rdr) { }
       #endregion 

        #region Properties
        [DisplayName("Groesse")]
        public virtual string Groesse 
        {
            // Groesse is a string here, while TJN_Massangaben reads its Groesse as an int, so
            // matching rows across the two tables needs a conversion.
            get{ return GetStringValue((int)Column.Groesse); }
            set{}
        }
        
        [DisplayName("Variante")]
        public virtual int Variante 
        {
            get{ return GetNonNullableValue<int>((int)Column.Variante); }
            set{}
        }
        
        [DisplayName("Neigungswinkel")]
        public virtual int Neigungswinkel 
        {
            get{ return GetNonNullableValue<int>((int)Column.Neigungswinkel); }
            set{}
        }
        
        [DisplayName("DPx")]
        public virtual double DPx 
        {
            get{ return GetNonNullableValue<double>((int)Column.DPx); }
            set{}
        }
        
        [DisplayName("Lwa")]
        public virtual double Lwa 
        {
            get{ return GetNonNullableValue<double>((int)Column.Lwa); }
            set{}
        }
        
        #endregion
        #region Enumerations
        /// <summary>
        /// Five members, ordinals 0 to 4; the first three are the parts GetByKey filters on, and
        /// reordering them moves the select columns and the getter positions together.
        /// </summary>
        public enum Column
        {
            Groesse,
            Variante,
            Neigungswinkel,
            DPx,
            Lwa,
        }
        #endregion

        #region Collection Access
        private static string sql = string.Format("select {0} from [dbo].[TJN_Korrekturwerte]", string.Join(", ", Enum.GetNames(typeof(Column))));
        
        internal static DataCollection<TJN_KorrekturwerteLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<TJN_KorrekturwerteLegacy>(sql, cn);
        }

        internal static DataCollection<TJN_KorrekturwerteLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<TJN_KorrekturwerteLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// All three key parts are required. For example, GetByKey("x", 2, 15, cn) builds equality
        /// conditions on Groesse, Variante and Neigungswinkel joined by AndCondition. No match
        /// makes First throw, and with several matches and no ORDER BY, which row wins is not
        /// fixed.
        /// </summary>
        internal static TJN_KorrekturwerteLegacy GetByKey(string groesse, int variante, int neigungswinkel, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition>{ new EqualCondition(Column.Groesse, groesse),new EqualCondition(Column.Variante, variante),new EqualCondition(Column.Neigungswinkel, neigungswinkel)}.ToArray()), cn).First();
        }
        #endregion
   }
}
