/*
 * Maps rows of the dbo.JZ_Anbauteile table onto read-only objects. Each property reads one of
 * twelve columns by the int ordinal of its Column enum member. The static sql text selects the
 * enum names in declaration order, so the names must match the table and the order fixes the
 * ordinals. Rows are fetched only through the two internal GetList overloads, since this class has
 * no key lookup.
 */
#pragma warning disable CS0168, CS1591

using System;
using System.ComponentModel;
using System.Linq;
using System.Data;
using System.Data.SqlClient;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using System.Data.Common;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    public class JZ_AnbauteileLegacy : DataCollectionItem
    {
        #region Constructors
        [EditorBrowsable(EditorBrowsableState.Never)]
        public JZ_AnbauteileLegacy() : base()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public JZ_AnbauteileLegacy(IDataReader rdr): base(rdr)
        {
        }
        #endregion

        #region Properties & Columns
        [DisplayName("Anbauteil")]
        public virtual string Anbauteil
        {
            get => GetStringValue((int)Column.Anbauteil);
            // The setter is empty, so assignments are discarded; every property here behaves this
            // way.
            set { }
        }

        [DisplayName("Bezeichnung")]
        public virtual string Bezeichnung
        {
            get => GetStringValue((int)Column.Bezeichnung);
            set { }
        }

        [DisplayName("Einschraenkung")]
        public virtual string Einschraenkung
        {
            // Einschraenkung, Explosion, Versorgungsspannung, Ansteuerung and Klappenstellung use
            // GetNullOrStringValue, while the other six strings use GetStringValue.
            get => GetNullOrStringValue((int)Column.Einschraenkung);
            set { }
        }

        [DisplayName("Kategorie")]
        public virtual string Kategorie
        {
            get => GetStringValue((int)Column.Kategorie);
            set { }
        }

        [DisplayName("Explosion")]
        public virtual string Explosion
        {
            get => GetNullOrStringValue((int)Column.Explosion);
            set { }
        }

        [DisplayName("Ausfuehrung")]
        public virtual string Ausfuehrung
        {
            get => GetStringValue((int)Column.Ausfuehrung);
            set { }
        }

        [DisplayName("Art")]
        public virtual string Art
        {
            get => GetStringValue((int)Column.Art);
            set { }
        }

        [DisplayName("Versorgungsspannung")]
        public virtual string Versorgungsspannung
        {
            get => GetNullOrStringValue((int)Column.Versorgungsspannung);
            set { }
        }

        [DisplayName("Drehmoment")]
        public virtual double? Drehmoment
        {
            // Drehmoment is the only numeric column and is typed double?, read through
            // GetNullableValue.
            get => this.GetNullableValue<double>((int)Column.Drehmoment);
            set { }
        }

        [DisplayName("Ansteuerung")]
        public virtual string Ansteuerung
        {
            get => GetNullOrStringValue((int)Column.Ansteuerung);
            set { }
        }

        [DisplayName("Klappenstellung")]
        public virtual string Klappenstellung
        {
            get => GetNullOrStringValue((int)Column.Klappenstellung);
            set { }
        }

        [DisplayName("Beschreibung")]
        public virtual string Beschreibung
        {
            get => GetStringValue((int)Column.Beschreibung);
            set { }
        }

        #endregion

        #region Methods

        internal static DataCollection<JZ_AnbauteileLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<JZ_AnbauteileLegacy>(sql, cn);
        }

        internal static DataCollection<JZ_AnbauteileLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // ToQuery's text follows the table name directly, with no separator added here.
            return new DataCollection<JZ_AnbauteileLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Produces select Anbauteil, Bezeichnung, ... Beschreibung from [dbo].[JZ_Anbauteile].
        /// Beschreibung, member 11, is the twelfth column.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[JZ_Anbauteile]", string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// Reordering, inserting or removing a member shifts the ordinals every later getter reads.
        /// </summary>
        public enum Column
        {
            Anbauteil,
            Bezeichnung,
            Einschraenkung,
            Kategorie,
            Explosion,
            Ausfuehrung,
            Art,
            Versorgungsspannung,
            Drehmoment,
            Ansteuerung,
            Klappenstellung,
            Beschreibung,
        }
        #endregion
    }
}
