/*
 * Reads acoustic data rows for multileaf dampers through MultileafDampers_Acoustic_DataLegacy. It
 * also maps a field name and value to an equality condition that callers can pass to Where.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using System;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    
    /// <summary>CYSADEX6.DataAccess MultileafDampers_Acoustic_DataRepository</summary>
    public class MultileafDampers_Acoustic_DataRepository : Repository<MultileafDampers_Acoustic_DataLegacy>, IMultileafDampers_Acoustic_DataRepository
    {
        public override System.Collections.Generic.IEnumerable<MultileafDampers_Acoustic_DataLegacy> GetAll()
        {
                return MultileafDampers_Acoustic_DataLegacy.GetList(CreateConnection());
        }
        
		/// <summary>
		/// Hands the condition unchanged to GetList.
		/// </summary>
		public override IEnumerable<MultileafDampers_Acoustic_DataLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return MultileafDampers_Acoustic_DataLegacy.GetList(whereCondition, connection);
        }
        /// <summary>
        /// Parses fieldName into a Column member, case-sensitively. A name that does not parse
        /// throws ArgumentException with no message. Enum.TryParse also accepts numeric strings
        /// such as "2", even when no member has that value. The result is an equality condition
        /// between that column and value.
        /// </summary>
        public override IWhereCondition GetCondition(string fieldName, IConvertible value)
        {
            MultileafDampers_Acoustic_DataLegacy.Column column;
            if (!Enum.TryParse(fieldName, out column))
                throw new ArgumentException();
            return new EqualCondition(column, value);
        }
    }
}
