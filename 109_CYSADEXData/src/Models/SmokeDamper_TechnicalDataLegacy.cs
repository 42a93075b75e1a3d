/*
 * Exposes rows of [dbo].[SmokeDamper_TechnicalData] as typed objects. Each row holds a Serie and a
 * Usage, nullable K1 to K7 values, and two H values. The select is generated once from the Column
 * enum and run through either GetList overload on the caller's connection. Each row object then
 * reads its values by Column position. The model has no key column, so specific rows are found by
 * passing a condition to GetList.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace CYSADEX.Data.Models
{
    public class SmokeDamper_TechnicalDataLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public SmokeDamper_TechnicalDataLegacy()
        {

        }

        /// <summary>
        /// Rows come from a reader handed to the base class, which the getters below read from.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public SmokeDamper_TechnicalDataLegacy(IDataReader rdr)
            : base(rdr)
        { }


        [DisplayName("Serie")]

        public virtual string Serie
        {
            get { return (GetStringValue(((int)Column.Serie))); }
            set { }
        }

        [DisplayName("Usage")]

        public virtual string Usage
        {
            get { return (GetStringValue(((int)Column.Usage))); }
            set { }
        }

        [DisplayName("K1")]

        public virtual double? K1
        {
            // K1 to K7 and both H values use the nullable getter, so any of them may be null.
            get { return GetNullableValue<double>(((int)Column.K1)); }
            set { }
        }

        [DisplayName("K2")]

        public virtual double? K2
        {
            get { return GetNullableValue<double>(((int)Column.K2)); }
            set { }
        }

        [DisplayName("K3")]

        public virtual double? K3
        {
            get { return GetNullableValue<double>(((int)Column.K3)); }
            set { }
        }

        [DisplayName("K4")]

        public virtual double? K4
        {
            get { return GetNullableValue<double>(((int)Column.K4)); }
            set { }
        }

        [DisplayName("K5")]

        public virtual double? K5
        {
            get { return GetNullableValue<double>(((int)Column.K5)); }
            set { }
        }

        [DisplayName("K6")]

        public virtual double? K6
        {
            get { return GetNullableValue<double>(((int)Column.K6)); }
            set { }
        }

        [DisplayName("K7")]

        public virtual double? K7
        {
            get { return GetNullableValue<double>(((int)Column.K7)); }
            set { }
        }

        [DisplayName("H_Anschlagprofil")]

        public virtual double? H_Anschlagprofil
        {
            get { return GetNullableValue<double>(((int)Column.H_Anschlagprofil)); }
            set { }
        }

        [DisplayName("H_KlappenBlatt")]

        public virtual double? H_KlappenBlatt
        {
            get { return GetNullableValue<double>(((int)Column.H_KlappenBlatt)); }
            set { }
        }



        /// <summary>
        /// Serie is member 0 here because the model has no Id. The order up to H_KlappenBlatt at 10
        /// is both the column order of the select and the positions the properties read, and each
        /// name must match a table column.
        /// </summary>
        public enum Column
        {
            Serie,
            Usage,
            K1,
            K2,
            K3,
            K4,
            K5,
            K6,
            K7,
            H_Anschlagprofil,
            H_KlappenBlatt,
        }

        #region SQL
        /// <summary>
        /// Built once per type from the enum names in value order, so each member's value equals
        /// its position in the row.
        /// </summary>
        static string sql = String.Format("select {0} from [dbo].[SmokeDamper_TechnicalData]", String.Join(", ", Enum.GetNames(typeof(Column))));
        internal static DataCollection<SmokeDamper_TechnicalDataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<SmokeDamper_TechnicalDataLegacy>(sql, cn);
        }
        internal static DataCollection<SmokeDamper_TechnicalDataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition's query text follows the table name directly, with no separator added.
            return new DataCollection<SmokeDamper_TechnicalDataLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        #endregion SQL
    }


}
