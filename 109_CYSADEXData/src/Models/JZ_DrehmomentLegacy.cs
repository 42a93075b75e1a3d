/*
 * Reads rows of JZ_Drehmoment into read-only objects whose getters fetch fields at the ordinals
 * given by the Column enum, which also supplies the SELECT list. GetList returns all rows or those
 * matching a condition. GetByKey narrows the rows by Variante, Hmin, Hmax and B and returns a
 * single one.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.Models
{
    public class JZ_DrehmomentLegacy : DataCollectionItem
    {
        #region [ table information ]

        /// <summary>
        /// Expands to "select Variante, Hmin, Hmax, B, Drehmoment from [dbo].[JZ_Drehmoment]"; enum
        /// values 0 to 4 must keep following this order.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[JZ_Drehmoment]" , string.Join(", ", Enum.GetNames(typeof(Column))));

        public enum Column
        {
            Variante = 0,
            Hmin = 1,
            Hmax = 2,
            B = 3,
            Drehmoment = 4,
        }

        #endregion [ table information ]

        #region [ ctr ]

        [EditorBrowsable(EditorBrowsableState.Never)]
        public JZ_DrehmomentLegacy() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public JZ_DrehmomentLegacy(IDataReader rdr) : base(rdr) { }

        #endregion [ ctr ]

        #region [ properties ]

        //Feld-Eigenschaften

        [DisplayName("Variante")]
        public virtual string Variante { get { return GetStringValue((int)Column.Variante); } set { } }
        
        /// <summary>
        /// Hmin, Hmax and B, together with Variante, form the equality key that GetByKey matches.
        /// </summary>
        [DisplayName("Hmin")]
        public virtual int Hmin { get { return this.GetNonNullableValue<int>((int)Column.Hmin); } set { } }
        
        [DisplayName("Hmax")]
        public virtual int Hmax { get { return this.GetNonNullableValue<int>((int)Column.Hmax); } set { } }
        
        [DisplayName("B")]
        public virtual int B { get { return this.GetNonNullableValue<int>((int)Column.B); } set { } }
        
        [DisplayName("Drehmoment")]
        public virtual int Drehmoment { get { return this.GetNonNullableValue<int>((int)Column.Drehmoment); } set { } }


        #endregion [ properties ]

        #region [ static GetList() methods ]

        internal static DataCollection<JZ_DrehmomentLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<JZ_DrehmomentLegacy>(sql ,cn);
        }

        internal static DataCollection<JZ_DrehmomentLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<JZ_DrehmomentLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static JZ_DrehmomentLegacy GetByKey(string variante, int hmin, int hmax, int b, DbConnection cn)
        {
            // Combines four EqualConditions under one AndCondition and delegates to the condition
            // overload. First throws InvalidOperationException when no row matches. When several
            // rows match, only the first one the query yields is returned.
            return GetList(new AndCondition(new List<IWhereCondition>{new EqualCondition(Column.Variante, variante),  new EqualCondition(Column.Hmin, hmin),  new EqualCondition(Column.Hmax, hmax),  new EqualCondition(Column.B, b) }.ToArray()), cn).First();
        }
        #endregion [ static GetList() methods ]
    }
}
