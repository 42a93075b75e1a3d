/*
 * Reads JZ_Systematik rows, identified by the pair Kriterium and ID, into read-only objects. A
 * public GetList filters by Kriterium alone and forwards to the internal condition overload, which
 * appends the condition's SQL to the fixed SELECT text. GetByKey also matches ID and returns the
 * first row found.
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
    public class JZ_SystematikLegacy : DataCollectionItem
    {
        #region [ table information ]

        /// <summary>
        /// Expands to "select Kriterium, ID, Kategorie from [dbo].[JZ_Systematik]", so Kriterium
        /// sits at ordinal 0 as its getter expects.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[JZ_Systematik]" , string.Join(", ", Enum.GetNames(typeof(Column))));

        public enum Column
        {
            Kriterium = 0,
            ID = 1,
            Kategorie = 2,
        }

        #endregion [ table information ]

        #region [ static GetList()-method by foreign keys ]

        /// <summary>
        /// The only public query on this type. Wrapping kriterium in an EqualCondition makes
        /// overload resolution pick the IWhereCondition overload rather than this Int32 one.
        /// Callers may therefore get several rows, one per ID under that Kriterium.
        /// </summary>
        public static DataCollection<JZ_SystematikLegacy> GetList(Int32 kriterium, DbConnection cn)
        {
            return GetList(new EqualCondition(Column.Kriterium, kriterium), cn);
        }
        #endregion [ static GetList()-method by foreign keys ]

        #region [ ctr ]

        [EditorBrowsable(EditorBrowsableState.Never)]
        public JZ_SystematikLegacy() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public JZ_SystematikLegacy(IDataReader rdr) : base(rdr) { }

        #endregion [ ctr ]

        #region [ properties ]

        //Feld-Eigenschaften

        [DisplayName("Kriterium")]
        public virtual int Kriterium { get { return this.GetNonNullableValue<int>((int)Column.Kriterium); } set { } }
        
        /// <summary>
        /// ID is text while Kriterium is an int, which is why GetByKey takes a string and an int
        /// for the two key parts.
        /// </summary>
        [DisplayName("ID")]
        public virtual string ID { get { return GetStringValue((int)Column.ID); } set { } }
        
        [DisplayName("Kategorie")]
        public virtual string Kategorie { get { return GetStringValue((int)Column.Kategorie); } set { } }


        #endregion [ properties ]

        #region [ static GetList() methods ]

        internal static DataCollection<JZ_SystematikLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<JZ_SystematikLegacy>(sql ,cn);
        }

        internal static DataCollection<JZ_SystematikLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<JZ_SystematikLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static JZ_SystematikLegacy GetByKey(int kriterium, string iD, DbConnection cn)
        {
            // Requires both values to match. First throws InvalidOperationException when no row
            // has that Kriterium and ID pair.
            return GetList(new AndCondition(new List<IWhereCondition>{new EqualCondition(Column.Kriterium, kriterium),  new EqualCondition(Column.ID, iD) }.ToArray()), cn).First();
        }
        #endregion [ static GetList() methods ]
    }
}
