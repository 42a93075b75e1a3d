/*
 * Maps rows of [dbo].[WG_Berechnung] to objects whose getters read a column by the ordinal of the
 * matching Column enum member. The same enum names form the select list of the static sql text.
 * The GetList overloads pass that text, with or without a condition, to a DataCollection on the
 * caller's connection.
 */
using System;
using System.Linq;
using System.Data;
using System.ComponentModel;
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
    // <summary>
    // Generated from [dbo].[WG_Berechnung]
    // </summary>
    public class WG_BerechnungLegacy : CYSADEX.Data.DataCollections.DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public WG_BerechnungLegacy()
            : base() { }
        /// <summary>
        /// Gives the reader to DataCollectionItem. The getters only pass an ordinal to the base
        /// helpers, so the row's columns must follow the select list built from Column.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public WG_BerechnungLegacy(IDataReader rdr)
            : base(rdr) { }
        #region Column Properties

        [DisplayName("Variante")]
        public virtual string Variante
        {
            get
            {
                return GetStringValue((int)Column.Variante);
            }
            set
            { }
        }

        [DisplayName("a")]
        public virtual double a
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.a);
            }
            set
            { }
        }

        [DisplayName("b")]
        public virtual double b
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.b);
            }
            set
            { }
        }

        [DisplayName("K1")]
        public virtual double K1
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.K1);
            }
            set
            { }
        }

        [DisplayName("K2")]
        public virtual double K2
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.K2);
            }
            set
            { }
        }

        [DisplayName("X")]
        public virtual double X
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.X);
            }
            set
            { }
        }
        #endregion

        #region Column Enum

        /// <summary>
        /// Enum.GetNames yields the names in value order, so Variante=0, a=1, b=2, K1=3, K2=4 and
        /// X=5 match both the select list positions and the indices the getters cast to int.
        /// </summary>
        public enum Column

        {
            Variante,
            a,
            b,
            K1,
            K2,
            X
        }
        #endregion
        /// <summary>
        /// Built once, as select Variante, a, b, K1, K2, X from [dbo].[WG_Berechnung]; renaming a
        /// Column member renames the queried column too.
        /// </summary>
        private static string sql = String.Format(
            "select {0} from [dbo].[WG_Berechnung]"
            , String.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<WG_BerechnungLegacy> GetList(System.Data.Common.DbConnection cn)
        {
            return new DataCollection<WG_BerechnungLegacy>(sql, cn);
        }

        internal static DataCollection<WG_BerechnungLegacy> GetList(IWhereCondition whereCondition,
                System.Data.Common.DbConnection cn)
        {
            // The ToQuery text follows the table name with no added space, so it has to bring its
            // own leading separator and WHERE for the statement to parse.
            return new DataCollection<WG_BerechnungLegacy>(sql + whereCondition.ToQuery(),
                cn);
        }
    }
}
