/*
 * Reads rows of the FireDamper_Koeff table into read-only items carrying Serie, Frequency and the
 * decimal values K4 to K8. The Column enum supplies both the select list in sql and the positions
 * each getter reads. GetList runs that query over the whole table or with a where condition
 * appended.
 */
using CYSADEX.Data.DataCollections;
using System.ComponentModel;
using System;
using System.Data;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Core.Helpers;
namespace CYSADEX.Data.Models
{
    public class FireDamper_KoeffLegacy : DataCollectionItem
    {
        /// <summary>
        /// Member order must match the getters' indexes, because Enum.GetNames lists the names in
        /// value order when sql is built.
        /// </summary>
        public enum Column : int
        {
            Serie, Frequency, K4, K5, K6, K7, K8, 
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public FireDamper_KoeffLegacy() { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public FireDamper_KoeffLegacy(IDataReader rdr) : base(rdr) { }

        /// <summary>
        /// Setters are empty, so assigned values are dropped and the properties always reflect the
        /// row read.
        /// </summary>
        [DisplayName("Serie")]
        public virtual String Serie { get => GetStringValue((int)Column.Serie); set { } }

        [DisplayName("Frequency")]
        public virtual Decimal Frequency { get => GetNonNullableValue<Decimal>((int)Column.Frequency); set { } }

        [DisplayName("K4")]
        public virtual Decimal K4 { get => GetNonNullableValue<Decimal>((int)Column.K4); set { } }

        [DisplayName("K5")]
        public virtual Decimal K5 { get => GetNonNullableValue<Decimal>((int)Column.K5); set { } }

        [DisplayName("K6")]
        public virtual Decimal K6 { get => GetNonNullableValue<Decimal>((int)Column.K6); set { } }

        [DisplayName("K7")]
        public virtual Decimal K7 { get => GetNonNullableValue<Decimal>((int)Column.K7); set { } }

        [DisplayName("K8")]
        public virtual Decimal K8 { get => GetNonNullableValue<Decimal>((int)Column.K8); set { } }

        internal static DataCollection<FireDamper_KoeffLegacy> GetList(System.Data.Common.DbConnection cn)
        {
            return new DataCollection<FireDamper_KoeffLegacy>(FireDamper_KoeffLegacy.sql, cn);
        }

        /// <summary>
        /// The condition text is appended directly after the table name, so it needs its own
        /// leading space and keyword.
        /// </summary>
        internal static DataCollection<FireDamper_KoeffLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
        {
            return new DataCollection<FireDamper_KoeffLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Evaluated once when the type is first used, and reused by both GetList overloads.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[FireDamper_Koeff]", string.Join(", ", Enum.GetNames(typeof(Column))));
    }
}
