/*
 * Maps rows of [dbo].[QLD_Regression_octaveband] to read-only objects: frequency is an int, and
 * mS, nS, mD and nD are non-nullable doubles, each read from the DataCollectionItem base by its
 * Column number. The query lists the five enum names in value order. GetList passes it to a
 * DataCollection, optionally followed by a where clause, and GetByKey picks a row by frequency.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace CYSADEX.Data.Models
{
    public class QLD_Regression_octavebandLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public QLD_Regression_octavebandLegacy()
            : base()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public QLD_Regression_octavebandLegacy(IDataReader rdr)
            : base(rdr)
        {
        }

        #region public columns

        /// <summary>
        /// There is no Id column. frequency has value 0, is the first name in the select list, and
        /// is the column GetByKey filters on.
        /// </summary>
        public enum Column
        {
            frequency = 0,
            mS = 1,
            nS = 2,
            mD = 3,
            nD = 4
        }

        [DisplayName("frequency")]
        public virtual int frequency
        {
            get
            {
                // Read with GetNonNullableValue<int>. The empty setter discards assignments.
                return GetNonNullableValue<int>((int)Column.frequency);
            }
            set { }
        }

        [DisplayName("mS")]
        public virtual double mS
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.mS);
            }
            set { }
        }

        [DisplayName("nS")]
        public virtual double nS
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.nS);
            }
            set { }
        }

        [DisplayName("mD")]
        public virtual double mD
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.mD);
            }
            set { }
        }

        [DisplayName("nD")]
        public virtual double nD
        {
            get
            {
                return GetNonNullableValue<double>((int)Column.nD);
            }
            set { }
        }

        #endregion

        #region static methods
        /// <summary>
        /// Produces "select frequency, mS, nS, mD, nD from [dbo].[QLD_Regression_octaveband]".
        /// </summary>
        private static string sql = string.Format("select {0} from [dbo].[QLD_Regression_octaveband]", string.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<QLD_Regression_octavebandLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<QLD_Regression_octavebandLegacy>(sql, cn);
        }

        internal static DataCollection<QLD_Regression_octavebandLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<QLD_Regression_octavebandLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static QLD_Regression_octavebandLegacy GetByKey(int frequency, DbConnection cn)
        {
            // Filters on frequency only. The LINQ First call throws InvalidOperationException when
            // no row has that frequency, and returns the database's first row if several share it.
            return GetList(new AndCondition(new List<IWhereCondition>() { new EqualCondition(Column.frequency, frequency) }.ToArray()), cn).First();
        }
        #endregion

    }

}
