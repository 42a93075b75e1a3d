/*
 * Loads rows of [dbo].[QLD_Regression_octaveband] with the pattern the other models share: a
 * select built from the Column names, GetList overloads that can append a condition, and getters
 * that read by Column number. GetByKey uses frequency as the only key.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Collections.Generic;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataModification;
using System.ComponentModel.DataAnnotations;


namespace CYSADEX.Data.Models
{
    public class QLD_Regression_octavebandLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public QLD_Regression_octavebandLegacy()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public QLD_Regression_octavebandLegacy(IDataReader rdr)
            : base(rdr)
        {
        }
        /// <summary>
        /// frequency is position 0, read as an int, and the only column GetByKey filters on.
        /// </summary>
        [DisplayName("frequency")]
        public virtual int frequency
        {
            get { return GetNonNullableValue<int>((int)Column.frequency); }
            set { }
        }
        /// <summary>
        /// The four doubles mS, nS, mD and nD are at positions 1 to 4 and are each read on their
        /// own.
        /// </summary>
        [DisplayName("mS")]
        public virtual double mS
        {
            get { return GetNonNullableValue<double>((int)Column.mS); }
            set { }
        }
        [DisplayName("nS")]
        public virtual double nS
        {
            get { return GetNonNullableValue<double>((int)Column.nS); }
            set { }
        }
        [DisplayName("mD")]
        public virtual double mD
        {
            get { return GetNonNullableValue<double>((int)Column.mD); }
            set { }
        }
        [DisplayName("nD")]
        public virtual double nD
        {
            get { return GetNonNullableValue<double>((int)Column.nD); }
            set { }
        }
        
        
        /// <summary>
        /// Resolves to "select frequency, mS, nS, mD, nD from [dbo].[QLD_Regression_octaveband]".
        /// </summary>
        private static string sql = string.Format(@"select {0} from [dbo].[QLD_Regression_octaveband]",
            String.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<QLD_Regression_octavebandLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<QLD_Regression_octavebandLegacy>(sql, cn);
        }

        /// <summary>
        /// The condition text is concatenated directly after the table name, and a null condition
        /// throws NullReferenceException.
        /// </summary>
        internal static DataCollection<QLD_Regression_octavebandLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<QLD_Regression_octavebandLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Wraps a single EqualCondition in AndCondition and calls First(), so an unknown frequency
        /// throws InvalidOperationException rather than returning null.
        /// </summary>
        internal static QLD_Regression_octavebandLegacy GetByKey(int frequency, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition>
            {
            	new EqualCondition(Column.frequency, frequency)
            }.ToArray()), cn).First();
        }

        /// <summary>
        /// Member order and the default values fix both the select order and the getter index.
        /// </summary>
        public enum Column
        {
        	frequency,
			mS,
			nS,
			mD,
			nD,
        }
        
    }
}
