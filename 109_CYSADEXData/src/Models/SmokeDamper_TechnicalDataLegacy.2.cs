/*
 * Maps rows of dbo.SmokeDamper_TechnicalData to SmokeDamper_TechnicalDataLegacy objects. Each
 * property reads the base DataCollectionItem at the ordinal of its Column member, which is also
 * its position in the generated SELECT list. GetList wraps that query in a DataCollection over the
 * caller's connection, optionally with a where clause appended, and callers filter through that
 * overload. Setters discard assigned values.
 */
using System;
using System.Linq;
using CYSADEX;
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DDL;
using System.Data;
using System.Data.Common;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Every numeric column here is exposed as double?, so K1 through K7 and both H_ values may be
    /// null for callers. Serie and Usage are strings.
    /// </summary>
    public class SmokeDamper_TechnicalDataLegacy : DataCollectionItem
    {
        #region CTOR
        /// <summary>
        /// EditorBrowsable(Never) hides this constructor from editor completion without making it
        /// any less public.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public SmokeDamper_TechnicalDataLegacy()
        : base()
        { }

        /// <summary>
        /// Passes the reader to the base class. The getter ordinals line up with its fields when
        /// the reader was opened on this class's sql.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public SmokeDamper_TechnicalDataLegacy(IDataReader rdr)
        : base(rdr)
        { }
        #endregion

        #region Public Properties
        #region Serie
        /// <summary>
        /// Serie
        /// </summary>
        [DisplayName("Serie")]
        public virtual string Serie
        {
            get
            {
                // Serie is ordinal 0, the first selected column.
                return GetStringValue((int)Column.Serie);
            }
            // Empty setter: the assignment is dropped, as it is for every property in this class.
            set
            {
            }
        }
        #endregion

        #region Usage
        /// <summary>
        /// Usage
        /// </summary>
        [DisplayName("Usage")]
        public virtual string Usage
        {
            get
            {
                // Usage is ordinal 1.
                return GetStringValue((int)Column.Usage);
            }
            set
            {
            }
        }
        #endregion

        #region K1
        /// <summary>
        /// K1
        /// </summary>
        [DisplayName("K1")]
        public virtual double? K1
        {
            get
            {
                // K1 through K7 occupy ordinals 2 to 8, and each is read with GetNullableValue
                // into a double?.
                return this.GetNullableValue<double>((int)Column.K1);
            }
            set
            {
            }
        }
        #endregion

        #region K2
        /// <summary>
        /// K2
        /// </summary>
        [DisplayName("K2")]
        public virtual double? K2
        {
            get
            {
                return this.GetNullableValue<double>((int)Column.K2);
            }
            set
            {
            }
        }
        #endregion

        #region K3
        /// <summary>
        /// K3
        /// </summary>
        [DisplayName("K3")]
        public virtual double? K3
        {
            get
            {
                return this.GetNullableValue<double>((int)Column.K3);
            }
            set
            {
            }
        }
        #endregion

        #region K4
        /// <summary>
        /// K4
        /// </summary>
        [DisplayName("K4")]
        public virtual double? K4
        {
            get
            {
                return this.GetNullableValue<double>((int)Column.K4);
            }
            set
            {
            }
        }
        #endregion

        #region K5
        /// <summary>
        /// K5
        /// </summary>
        [DisplayName("K5")]
        public virtual double? K5
        {
            get
            {
                return this.GetNullableValue<double>((int)Column.K5);
            }
            set
            {
            }
        }
        #endregion

        #region K6
        /// <summary>
        /// K6
        /// </summary>
        [DisplayName("K6")]
        public virtual double? K6
        {
            get
            {
                return this.GetNullableValue<double>((int)Column.K6);
            }
            set
            {
            }
        }
        #endregion

        #region K7
        /// <summary>
        /// K7
        /// </summary>
        [DisplayName("K7")]
        public virtual double? K7
        {
            get
            {
                return this.GetNullableValue<double>((int)Column.K7);
            }
            set
            {
            }
        }
        #endregion

        #region H_Anschlagprofil
        /// <summary>
        /// H_Anschlagprofil
        /// </summary>
        [DisplayName("H_Anschlagprofil")]
        public virtual double? H_Anschlagprofil
        {
            get
            {
                // H_Anschlagprofil is ordinal 9 and H_KlappenBlatt is ordinal 10, the last of the
                // 11 selected columns.
                return this.GetNullableValue<double>((int)Column.H_Anschlagprofil);
            }
            set
            {
            }
        }
        #endregion

        #region H_KlappenBlatt
        /// <summary>
        /// H_KlappenBlatt
        /// </summary>
        [DisplayName("H_KlappenBlatt")]
        public virtual double? H_KlappenBlatt
        {
            get
            {
                return this.GetNullableValue<double>((int)Column.H_KlappenBlatt);
            }
            set
            {
            }
        }
        #endregion
        #endregion

        #region DataCollection methods
        /// <summary>
        /// Wraps the unfiltered query in a DataCollection on the supplied connection.
        /// </summary>
        internal static DataCollection<SmokeDamper_TechnicalDataLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<SmokeDamper_TechnicalDataLegacy>(sql, cn);
        }

        /// <summary>
        /// The condition's ToQuery text is concatenated straight after the table name, so it must
        /// start with its own separator. Passing null throws NullReferenceException.
        /// </summary>
        internal static DataCollection<SmokeDamper_TechnicalDataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<SmokeDamper_TechnicalDataLegacy>(sql + whereCondition.ToQuery(), cn);
        }
        #endregion

        #region Column-Names
        /// <summary>
        /// Evaluates to 'select Serie, Usage, K1, K2, K3, K4, K5, K6, K7, H_Anschlagprofil,
        /// H_KlappenBlatt from [dbo].[SmokeDamper_TechnicalData]'.
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[SmokeDamper_TechnicalData]", string.Join(", ", Enum.GetNames(typeof(Column))));

        /// <summary>
        /// The members double as SQL column names and as getter ordinals, so they must keep the
        /// table's spelling. Their order decides both the SELECT order and the indexes.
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
            H_KlappenBlatt
        }
        #endregion

    }
}
