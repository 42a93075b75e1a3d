/*
 * Maps rows of the WG_Berechnung table to read-only objects. A query listing the Column enum names
 * is built once and handed with a connection to a DataCollection. Each property then reads its
 * value from the row at the ordinal held by its enum member. Enum.GetNames returns names in the
 * order of their values, so enum values, select-list positions and reader ordinals must stay
 * aligned when a column is added.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Data.Common;

namespace CYSADEX.Data.Models
{
    public class WG_BerechnungLegacy : DataCollectionItem
    {
        public enum Column
        {
            Variante = 0,
            a = 1,
            b = 2,
            K1 = 3,
            K2 = 4,
            X = 5,
        }

        /// <summary>
        /// Yields "select Variante, a, b, K1, K2, X from [dbo].[WG_Berechnung]". The names are not
        /// bracketed, so each enum name must work as a bare column name.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[WG_Berechnung]", string.Join(", ", Enum.GetNames(typeof(Column))));

        [EditorBrowsable(EditorBrowsableState.Never)]
        public WG_BerechnungLegacy() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public WG_BerechnungLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

        [DisplayName("Variante")]
        public virtual string Variante
        {
            get { return GetStringValue((int)Column.Variante); }
            // The empty setter discards assigned values, so the property only reflects the row.
            set { }
        }

        [DisplayName("a")]
        public virtual double a
        {
            // Read as a non-nullable double, unlike the double? columns of WeatherLouvres_Data.
            get { return GetNonNullableValue<double>((int)Column.a); }
            set { }
        }

        [DisplayName("b")]
        public virtual double b
        {
            get { return GetNonNullableValue<double>((int)Column.b); }
            set { }
        }

        [DisplayName("K1")]
        public virtual double K1
        {
            get { return GetNonNullableValue<double>((int)Column.K1); }
            set { }
        }

        [DisplayName("K2")]
        public virtual double K2
        {
            get { return GetNonNullableValue<double>((int)Column.K2); }
            set { }
        }

        [DisplayName("X")]
        public virtual double X
        {
            get { return GetNonNullableValue<double>((int)Column.X); }
            set { }
        }
        static internal DataCollection<WG_BerechnungLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<WG_BerechnungLegacy>(sql, cn);
        }

        static internal DataCollection<WG_BerechnungLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended with no separator, so ToQuery's result must supply
            // its own leading space and keyword. A null condition throws when ToQuery is called.
            return new DataCollection<WG_BerechnungLegacy>(sql + whereCondition.ToQuery(), cn);
        }
    }
}
