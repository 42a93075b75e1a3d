/*
 * Maps rows of the WG_TechnischeDaten table to read-only objects whose integer properties read row
 * values at the ordinal of their Column enum member. The query is built once from the enum names.
 * Adding a column therefore means adding an enum member whose value equals its position, plus a
 * matching property. GetList hands the query and connection to a DataCollection.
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
    public class WG_TechnischeDatenLegacy : DataCollectionItem
    {
        public enum Column
        {
            Variante = 0,
            Hoehe = 1,
            Breite = 2,
            Gewicht = 3,
        }

        /// <summary>
        /// Produces "select Variante, Hoehe, Breite, Gewicht from [dbo].[WG_TechnischeDaten]" once
        /// per type, since the static initializer runs only once.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[WG_TechnischeDaten]", string.Join(", ", Enum.GetNames(typeof(Column))));

        [EditorBrowsable(EditorBrowsableState.Never)]
        public WG_TechnischeDatenLegacy() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public WG_TechnischeDatenLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

        [DisplayName("Variante")]
        public virtual string Variante
        {
            get { return GetStringValue((int)Column.Variante); }
            set { }
        }

        [DisplayName("Hoehe")]
        public virtual int Hoehe
        {
            // Hoehe, Breite and Gewicht are read as non-nullable int, not as double.
            get { return GetNonNullableValue<int>((int)Column.Hoehe); }
            set { }
        }

        [DisplayName("Breite")]
        public virtual int Breite
        {
            get { return GetNonNullableValue<int>((int)Column.Breite); }
            set { }
        }

        [DisplayName("Gewicht")]
        public virtual int Gewicht
        {
            get { return GetNonNullableValue<int>((int)Column.Gewicht); }
            set { }
        }
        static internal DataCollection<WG_TechnischeDatenLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<WG_TechnischeDatenLegacy>(sql, cn);
        }

        static internal DataCollection<WG_TechnischeDatenLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text follows the table name directly, so it must begin with its own
            // separator. Passing null throws when ToQuery is called.
            return new DataCollection<WG_TechnischeDatenLegacy>(sql + whereCondition.ToQuery(), cn);
        }
    }
}
