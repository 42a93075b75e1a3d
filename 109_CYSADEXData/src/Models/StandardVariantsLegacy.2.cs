/*
 * Maps rows of the StandardVariants table to StandardVariantsLegacy objects, each getter reading
 * the base DataCollectionItem at its Column ordinal, which equals its place in the generated
 * SELECT list. GetList and GetByKey load rows over the caller's connection, and GetByKey takes the
 * first row for one Id. The class also implements IDataErrorInfo, so binding code that consults
 * that interface sees ErrorMessage as the object-level error whenever ErrorCode is positive, and
 * never sees a per-property error.
 */
using System;
using System.Collections.Generic;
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
    /// Columns and ordinals are Id 0, SourceSerie 1, SourceOrdercode 2, SerieId 3, Serie 4,
    /// Ordercode 5, InitString 6, ErrorCode 7 and ErrorMessage 8.
    /// </summary>
    public class StandardVariantsLegacy : DataCollectionItem, IDataErrorInfo
    {
        #region CTOR
        [EditorBrowsable(EditorBrowsableState.Never)]
        public StandardVariantsLegacy()
        : base()
        { }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public StandardVariantsLegacy(IDataReader rdr)
        : base(rdr)
        { }
        #endregion

        #region Public Properties
        #region Id
        /// <summary>
        /// Id
        /// </summary>
        [DisplayName("Id")]
        public virtual int Id
        {
            get
            {
                return this.GetNonNullableValue<int>((int)Column.Id);
            }
            // Empty setter; values assigned to any property in this class are discarded.
            set
            {
            }
        }
        #endregion
        #region SourceSerie
        /// <summary>
        /// SourceSerie
        /// </summary>
        [DisplayName("SourceSerie")]
        public virtual string SourceSerie
        {
            get
            {
                // SourceSerie and SourceOrdercode are read with GetStringValue, while Serie,
                // Ordercode, InitString and ErrorMessage use GetNullOrStringValue.
                return GetStringValue((int)Column.SourceSerie);
            }
            set
            {
            }
        }
        #endregion
        #region SourceOrdercode
        /// <summary>
        /// SourceOrdercode
        /// </summary>
        [DisplayName("SourceOrdercode")]
        public virtual string SourceOrdercode
        {
            get
            {
                return GetStringValue((int)Column.SourceOrdercode);
            }
            set
            {
            }
        }
        #endregion
        #region SerieId
        /// <summary>
        /// SerieId
        /// </summary>
        [DisplayName("SerieId")]
        public virtual int? SerieId
        {
            get
            {
                // SerieId is the only nullable int column in this class.
                return this.GetNullableValue<int>((int)Column.SerieId);
            }
            set
            {
            }
        }
        #endregion
        #region Serie
        /// <summary>
        /// Serie
        /// </summary>
        [DisplayName("Serie")]
        public virtual string Serie
        {
            get
            {
                return GetNullOrStringValue((int)Column.Serie);
            }
            set
            {
            }
        }
        #endregion
        #region Ordercode
        /// <summary>
        /// Ordercode
        /// </summary>
        [DisplayName("Ordercode")]
        public virtual string Ordercode
        {
            get
            {
                return GetNullOrStringValue((int)Column.Ordercode);
            }
            set
            {
            }
        }
        #endregion
        #region InitString
        /// <summary>
        /// InitString
        /// </summary>
        [DisplayName("InitString")]
        public virtual string InitString
        {
            get
            {
                return GetNullOrStringValue((int)Column.InitString);
            }
            set
            {
            }
        }
        #endregion
        #region ErrorCode
        /// <summary>
        /// ErrorCode
        /// </summary>
        [DisplayName("ErrorCode")]
        public virtual int ErrorCode
        {
            get
            {
                // ErrorCode is non-nullable, and its sign decides what Error reports.
                return this.GetNonNullableValue<int>((int)Column.ErrorCode);
            }
            set
            {
            }
        }
        #endregion
        #region ErrorMessage
        /// <summary>
        /// ErrorMessage
        /// </summary>
        [DisplayName("ErrorMessage")]
        public virtual string ErrorMessage
        {
            get
            {
                return GetNullOrStringValue((int)Column.ErrorMessage);
            }
            set
            {
            }
        }
        #endregion
        #endregion

        #region DataCollection methods
        internal static DataCollection<StandardVariantsLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<StandardVariantsLegacy>(sql, cn);
        }

        internal static DataCollection<StandardVariantsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended straight after the table name, so it must carry its
            // own separator. A null condition throws NullReferenceException.
            return new DataCollection<StandardVariantsLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static StandardVariantsLegacy GetByKey(int id, DbConnection cn)
        {
            // A single EqualCondition on Id wrapped in an AndCondition. First() throws
            // InvalidOperationException when no row has that Id.
            return GetList(
            new AndCondition(
            new List<IWhereCondition>
            {
                new EqualCondition(Column.Id, id)

            }.ToArray())
            , cn).First();
        }
        #endregion

        #region Column-Names
        /// <summary>
        /// Selects from [StandardVariants] without a schema prefix, so the name resolves against
        /// the connection's default schema.
        /// </summary>
        private static string sql = string.Format("select {0} from [StandardVariants]", string.Join(", ", Enum.GetNames(typeof(Column))));

        public enum Column
        {
            Id,
            SourceSerie,
            SourceOrdercode,
            SerieId,
            Serie,
            Ordercode,
            InitString,
            ErrorCode,
            ErrorMessage
        }
        #endregion
        #region IDataErrorInfo methods
        public virtual string Error
        {
            get
            {
                // Only a strictly positive code counts. ErrorCode 3 returns ErrorMessage, while 0
                // or -1 return String.Empty. The message is whatever GetNullOrStringValue yields
                // for the ErrorMessage column.
                if (ErrorCode > 0)
                {
                    return ErrorMessage;
                }
                return String.Empty;
            }
        }

        public virtual string this[string columnName]
        {
            get
            {
                // Returns an empty string for every column name, so no individual property is ever
                // reported as invalid.
                return string.Empty;
            }
        }

        #endregion

    }
}
