/*
 * Loads rows of JZ_MaxDifferenzdruck as read-only objects, exposing Variante and Ausfuehrung as
 * strings and Breite and deltaPstMax as integers. Each field is read at the ordinal of its Column
 * member. Lookups go only through the two GetList overloads: one returns every row, the other rows
 * matching a condition the caller builds.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.Models
{
    public class JZ_MaxDifferenzdruckLegacy : DataCollectionItem
    {
        #region [ table information ]

        /// <summary>
        /// Becomes "select Variante, Ausfuehrung, Breite, deltaPstMax from
        /// [dbo].[JZ_MaxDifferenzdruck]"; the list order follows enum values 0 to 3, which are the
        /// ordinals the getters use.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[JZ_MaxDifferenzdruck]" , string.Join(", ", Enum.GetNames(typeof(Column))));

        public enum Column
        {
            Variante = 0,
            Ausfuehrung = 1,
            Breite = 2,
            deltaPstMax = 3,
        }

        #endregion [ table information ]

        #region [ ctr ]

        [EditorBrowsable(EditorBrowsableState.Never)]
        public JZ_MaxDifferenzdruckLegacy() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public JZ_MaxDifferenzdruckLegacy(IDataReader rdr) : base(rdr) { }

        #endregion [ ctr ]

        #region [ properties ]

        //Feld-Eigenschaften

        [DisplayName("Variante")]
        public virtual string Variante { get { return GetStringValue((int)Column.Variante); } set { } }
        
        [DisplayName("Ausfuehrung")]
        public virtual string Ausfuehrung { get { return GetStringValue((int)Column.Ausfuehrung); } set { } }
        
        [DisplayName("Breite")]
        public virtual int Breite { get { return this.GetNonNullableValue<int>((int)Column.Breite); } set { } }
        
        /// <summary>
        /// The property, its DisplayName and its enum member share the lowercase spelling, so the
        /// query column and the getter stay tied together.
        /// </summary>
        [DisplayName("deltaPstMax")]
        public virtual int deltaPstMax { get { return this.GetNonNullableValue<int>((int)Column.deltaPstMax); } set { } }


        #endregion [ properties ]

        #region [ static GetList() methods ]

        internal static DataCollection<JZ_MaxDifferenzdruckLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<JZ_MaxDifferenzdruckLegacy>(sql ,cn);
        }

        internal static DataCollection<JZ_MaxDifferenzdruckLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // Appends the condition's text directly after the table name; passing a null condition
            // throws NullReferenceException.
            return new DataCollection<JZ_MaxDifferenzdruckLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        #endregion [ static GetList() methods ]
    }
}
