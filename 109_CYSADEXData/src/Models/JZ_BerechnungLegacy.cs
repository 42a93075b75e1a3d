/*
 * Maps rows of the JZ_Berechnung table to read-only objects, using the Column enum both to build
 * the SELECT list and as the ordinal each property reads. The static GetList overloads pass the
 * SQL text to DataCollection together with the connection. One overload returns the whole table;
 * the other first appends a caller's condition to the text. Each property getter hands its Column
 * value, cast to int, to a DataCollectionItem accessor. Because every setter is empty, values can
 * only come from the row the item was built from.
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
    public class JZ_BerechnungLegacy : DataCollectionItem
    {
        #region [ table information ]

        /// <summary>
        /// Built once per type from Enum.GetNames, which orders names by value, giving "select
        /// Variante, K1, K2, ... K11_D from [dbo].[JZ_Berechnung]" with sixteen columns. Renaming
        /// an enum member renames the queried column, so each name must match a table column.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[JZ_Berechnung]" , string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Each value is that column's position in the SELECT list and is the index the getters
        /// read. Values must stay contiguous from 0, in the same order as the names, or getters
        /// land on neighbouring fields.
        /// </summary>
        public enum Column
        {
            Variante = 0,
            K1 = 1,
            K2 = 2,
            K3 = 3,
            K4 = 4,
            K5 = 5,
            K6 = 6,
            K7 = 7,
            /// <summary>
            /// The value continues at 8 straight after K7 because it counts list positions, not the
            /// digits in the name.
            /// </summary>
            K10_A = 8,
            K11_A = 9,
            K10_B = 10,
            K11_B = 11,
            K10_C = 12,
            K11_C = 13,
            K10_D = 14,
            K11_D = 15,
        }

        #endregion [ table information ]

        #region [ ctr ]

        [EditorBrowsable(EditorBrowsableState.Never)]
        public JZ_BerechnungLegacy() { }

        /// <summary>
        /// Passes the reader to DataCollectionItem; the getters below then fetch fields by passing
        /// Column values as integer indexes to the base accessors.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public JZ_BerechnungLegacy(IDataReader rdr) : base(rdr) { }

        #endregion [ ctr ]

        #region [ properties ]

        //Feld-Eigenschaften

        [DisplayName("Variante")]
        public virtual string Variante { get { return GetStringValue((int)Column.Variante); } set { } }
        
        /// <summary>
        /// Read as a non-nullable double at ordinal 1; the empty setter silently discards any
        /// assignment, and the same holds for each K property.
        /// </summary>
        [DisplayName("K1")]
        public virtual double K1 { get { return this.GetNonNullableValue<double>((int)Column.K1); } set { } }
        
        [DisplayName("K2")]
        public virtual double K2 { get { return this.GetNonNullableValue<double>((int)Column.K2); } set { } }
        
        [DisplayName("K3")]
        public virtual double K3 { get { return this.GetNonNullableValue<double>((int)Column.K3); } set { } }
        
        [DisplayName("K4")]
        public virtual double K4 { get { return this.GetNonNullableValue<double>((int)Column.K4); } set { } }
        
        [DisplayName("K5")]
        public virtual double K5 { get { return this.GetNonNullableValue<double>((int)Column.K5); } set { } }
        
        [DisplayName("K6")]
        public virtual double K6 { get { return this.GetNonNullableValue<double>((int)Column.K6); } set { } }
        
        [DisplayName("K7")]
        public virtual double K7 { get { return this.GetNonNullableValue<double>((int)Column.K7); } set { } }
        
        [DisplayName("K10_A")]
        public virtual double K10_A { get { return this.GetNonNullableValue<double>((int)Column.K10_A); } set { } }
        
        [DisplayName("K11_A")]
        public virtual double K11_A { get { return this.GetNonNullableValue<double>((int)Column.K11_A); } set { } }
        
        [DisplayName("K10_B")]
        public virtual double K10_B { get { return this.GetNonNullableValue<double>((int)Column.K10_B); } set { } }
        
        [DisplayName("K11_B")]
        public virtual double K11_B { get { return this.GetNonNullableValue<double>((int)Column.K11_B); } set { } }
        
        [DisplayName("K10_C")]
        public virtual double K10_C { get { return this.GetNonNullableValue<double>((int)Column.K10_C); } set { } }
        
        [DisplayName("K11_C")]
        public virtual double K11_C { get { return this.GetNonNullableValue<double>((int)Column.K11_C); } set { } }
        
        [DisplayName("K10_D")]
        public virtual double K10_D { get { return this.GetNonNullableValue<double>((int)Column.K10_D); } set { } }
        
        [DisplayName("K11_D")]
        public virtual double K11_D { get { return this.GetNonNullableValue<double>((int)Column.K11_D); } set { } }


        #endregion [ properties ]

        #region [ static GetList() methods ]

        internal static DataCollection<JZ_BerechnungLegacy> GetList(DbConnection cn)
        {
            // No condition is added, so every row of the table is loaded.
            return new DataCollection<JZ_BerechnungLegacy>(sql ,cn);
        }

        internal static DataCollection<JZ_BerechnungLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is joined straight after the table name, with no space or keyword
            // added here, so ToQuery's output must open the clause itself. A null condition throws
            // NullReferenceException before any query is built.
            return new DataCollection<JZ_BerechnungLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        #endregion [ static GetList() methods ]
    }
}
