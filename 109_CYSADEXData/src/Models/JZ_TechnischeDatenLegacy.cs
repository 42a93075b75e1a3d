/*
 * Loads rows of JZ_TechnischeDaten as read-only objects keyed by Variante, Hmin, Hmax and B. Each
 * getter reads the field at its Column ordinal, and the same enum builds the SELECT list. Two
 * trailing fields may be NULL and surface as null. GetList returns all rows or those matching a
 * condition, and GetByKey picks one row by the four key values.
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
    public class JZ_TechnischeDatenLegacy : DataCollectionItem
    {
        #region [ table information ]

        /// <summary>
        /// Expands to ten columns, "select Variante, Hmin, Hmax, B, Gewicht, Lamellenanzahl,
        /// AntriebshebelX, AntriebshebelLamelle, Antriebsachse2X1, Antriebsachse2Lamelle from
        /// [dbo].[JZ_TechnischeDaten]".
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[JZ_TechnischeDaten]" , string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Values 0 to 9 are the SELECT positions; inserting a member anywhere but the end shifts
        /// every later ordinal and every later getter.
        /// </summary>
        public enum Column
        {
            Variante = 0,
            Hmin = 1,
            Hmax = 2,
            B = 3,
            Gewicht = 4,
            Lamellenanzahl = 5,
            AntriebshebelX = 6,
            AntriebshebelLamelle = 7,
            Antriebsachse2X1 = 8,
            Antriebsachse2Lamelle = 9,
        }

        #endregion [ table information ]

        #region [ ctr ]

        [EditorBrowsable(EditorBrowsableState.Never)]
        public JZ_TechnischeDatenLegacy() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public JZ_TechnischeDatenLegacy(IDataReader rdr) : base(rdr) { }

        #endregion [ ctr ]

        #region [ properties ]

        //Feld-Eigenschaften

        [DisplayName("Variante")]
        public virtual string Variante { get { return GetStringValue((int)Column.Variante); } set { } }
        
        /// <summary>
        /// Hmin, Hmax and B are three of the four key parts matched in GetByKey.
        /// </summary>
        [DisplayName("Hmin")]
        public virtual int Hmin { get { return this.GetNonNullableValue<int>((int)Column.Hmin); } set { } }
        
        [DisplayName("Hmax")]
        public virtual int Hmax { get { return this.GetNonNullableValue<int>((int)Column.Hmax); } set { } }
        
        [DisplayName("B")]
        public virtual int B { get { return this.GetNonNullableValue<int>((int)Column.B); } set { } }
        
        [DisplayName("Gewicht")]
        public virtual int Gewicht { get { return this.GetNonNullableValue<int>((int)Column.Gewicht); } set { } }
        
        [DisplayName("Lamellenanzahl")]
        public virtual int Lamellenanzahl { get { return this.GetNonNullableValue<int>((int)Column.Lamellenanzahl); } set { } }
        
        [DisplayName("AntriebshebelX")]
        public virtual int AntriebshebelX { get { return this.GetNonNullableValue<int>((int)Column.AntriebshebelX); } set { } }
        
        [DisplayName("AntriebshebelLamelle")]
        public virtual int AntriebshebelLamelle { get { return this.GetNonNullableValue<int>((int)Column.AntriebshebelLamelle); } set { } }
        
        /// <summary>
        /// This field and Antriebsachse2Lamelle go through GetNullableValue, so a NULL field yields
        /// null instead of a number. Callers must test HasValue before using either.
        /// </summary>
        [DisplayName("Antriebsachse2X1")]
        public virtual int? Antriebsachse2X1 { get { return this.GetNullableValue<int>((int)Column.Antriebsachse2X1); } set { } }
        
        [DisplayName("Antriebsachse2Lamelle")]
        public virtual int? Antriebsachse2Lamelle { get { return this.GetNullableValue<int>((int)Column.Antriebsachse2Lamelle); } set { } }


        #endregion [ properties ]

        #region [ static GetList() methods ]

        internal static DataCollection<JZ_TechnischeDatenLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<JZ_TechnischeDatenLegacy>(sql ,cn);
        }

        internal static DataCollection<JZ_TechnischeDatenLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is concatenated with nothing in between, so its own text has to
            // supply any separator and keyword.
            return new DataCollection<JZ_TechnischeDatenLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static JZ_TechnischeDatenLegacy GetByKey(string variante, int hmin, int hmax, int b, DbConnection cn)
        {
            // Ands four equality conditions and takes First. No match throws
            // InvalidOperationException, and with duplicate key rows only the first one returned
            // is kept.
            return GetList(new AndCondition(new List<IWhereCondition>{new EqualCondition(Column.Variante, variante),  new EqualCondition(Column.Hmin, hmin),  new EqualCondition(Column.Hmax, hmax),  new EqualCondition(Column.B, b) }.ToArray()), cn).First();
        }
        #endregion [ static GetList() methods ]
    }
}
