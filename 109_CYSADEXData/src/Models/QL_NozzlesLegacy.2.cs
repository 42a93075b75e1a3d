/*
 * Reads [dbo].[QL_Nozzles] rows into items that expose one string and two doubles by Column
 * number. The select text lists the enum names in order, and GetByKey fetches the row whose
 * NozzleType matches.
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
    public class QL_NozzlesLegacy : DataCollectionItem
    {
        [EditorBrowsable(EditorBrowsableState.Never)]
        public QL_NozzlesLegacy()
        {
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public QL_NozzlesLegacy(IDataReader rdr)
            : base(rdr)
        {
        }
        /// <summary>
        /// Position 0, read with GetStringValue, and the only key used by GetByKey.
        /// </summary>
        [DisplayName("NozzleType")]
        public virtual string NozzleType
        {
            get { return GetStringValue((int)Column.NozzleType); }
            set { }
        }
        [DisplayName("DurchlassQuerschnitt")]
        public virtual double DurchlassQuerschnitt
        {
            get { return GetNonNullableValue<double>((int)Column.DurchlassQuerschnitt); }
            set { }
        }
        /// <summary>
        /// Column.XDuese has value 2, so it is the third column in the select and the third value
        /// read.
        /// </summary>
        [DisplayName("XDuese")]
        public virtual double XDuese
        {
            get { return GetNonNullableValue<double>((int)Column.XDuese); }
            set { }
        }
        
        
        /// <summary>
        /// Resolves to "select NozzleType, DurchlassQuerschnitt, XDuese from [dbo].[QL_Nozzles]".
        /// </summary>
        private static string sql = string.Format(@"select {0} from [dbo].[QL_Nozzles]",
            String.Join(", ", Enum.GetNames(typeof(Column))));

        internal static DataCollection<QL_NozzlesLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<QL_NozzlesLegacy>(sql, cn);
        }

        /// <summary>
        /// Concatenates the condition text straight after "[dbo].[QL_Nozzles]"; a null condition
        /// throws NullReferenceException.
        /// </summary>
        internal static DataCollection<QL_NozzlesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<QL_NozzlesLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// First() throws InvalidOperationException when no row has the given NozzleType.
        /// </summary>
        internal static QL_NozzlesLegacy GetByKey(string nozzleType, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition>
            {
            	new EqualCondition(Column.NozzleType, nozzleType)
            }.ToArray()), cn).First();
        }

        public enum Column
        {
        	NozzleType,
			DurchlassQuerschnitt,
			XDuese,
        }
        
    }
}
