/*
 * Gives read-only access to rows of [dbo].[TJN_Massangaben]: a string Serie, the integers Groesse,
 * D5, D4 and D3, and the doubles Ageo, Aeff and dEff. Each getter reads the row at the ordinal of
 * its Column member, and the select list is generated from those same members in order. There is
 * no key lookup; callers list the table, optionally filtered by an IWhereCondition.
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
    public class TJN_MassangabenLegacy : DataCollectionItem
   {
       #region Constructors
        [EditorBrowsable(EditorBrowsableState.Never)]
        public TJN_MassangabenLegacy() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public TJN_MassangabenLegacy(IDataReader rdr) : base(rdr) { }
       #endregion 

        #region Properties
        [DisplayName("Serie")]
        public virtual string Serie 
        {
            get{ return GetStringValue((int)Column.Serie); }
            set{}
        }
        
        [DisplayName("Groesse")]
        public virtual int Groesse 
        {
            get{ return GetNonNullableValue<int>((int)Column.Groesse); }
            set{}
        }
        
        [DisplayName("D5")]
        public virtual int D5 
        {
            // D5, D4 and D3 are declared in descending order, so D5 sits at ordinal 2 and D3 at 4;
            // reading them by position relies on that exact sequence in the enum.
            get{ return GetNonNullableValue<int>((int)Column.D5); }
            set{}
        }
        
        [DisplayName("D4")]
        public virtual int D4 
        {
            get{ return GetNonNullableValue<int>((int)Column.D4); }
            set{}
        }
        
        [DisplayName("D3")]
        public virtual int D3 
        {
            get{ return GetNonNullableValue<int>((int)Column.D3); }
            set{}
        }
        
        [DisplayName("Ageo")]
        public virtual double Ageo 
        {
            get{ return GetNonNullableValue<double>((int)Column.Ageo); }
            set{}
        }
        
        [DisplayName("Aeff")]
        public virtual double Aeff 
        {
            get{ return GetNonNullableValue<double>((int)Column.Aeff); }
            set{}
        }
        
        [DisplayName("dEff")]
        public virtual double dEff 
        {
            get{ return GetNonNullableValue<double>((int)Column.dEff); }
            set{}
        }
        
        #endregion
        #region Enumerations
        /// <summary>
        /// Eight members, ordinals 0 to 7; renaming one changes both the SQL column selected and
        /// the member its property reads, so the new name must exist in the table.
        /// </summary>
        public enum Column
        {
            Serie,
            Groesse,
            D5,
            D4,
            D3,
            Ageo,
            Aeff,
            dEff,
        }
        #endregion

        #region Collection Access
        private static string sql = string.Format("select {0} from [dbo].[TJN_Massangaben]", string.Join(", ", Enum.GetNames(typeof(Column))));
        
        internal static DataCollection<TJN_MassangabenLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<TJN_MassangabenLegacy>(sql, cn);
        }

        internal static DataCollection<TJN_MassangabenLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is concatenated without a separator, and a null condition throws
            // NullReferenceException.
            return new DataCollection<TJN_MassangabenLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        #endregion
   }
}
