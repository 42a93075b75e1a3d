/*
 * Repository for SIL_AeroDynamicDataLegacy rows. GetAll, Where and GetByKey each take a fresh
 * connection from CreateConnection and pass it to the matching static method on the model.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Implementations
{
	public class SIL_AeroDynamicDataRepository : Repository<SIL_AeroDynamicDataLegacy>, ISIL_AeroDynamicDataRepository
    {    
        public override IEnumerable<SIL_AeroDynamicDataLegacy> GetAll()
        {
            var connection = CreateConnection();
            return SIL_AeroDynamicDataLegacy.GetList(connection);
        }
        
        public override IEnumerable<SIL_AeroDynamicDataLegacy> Where(DataConditions.Interfaces.IWhereCondition whereCondition)
        {
            var connection = CreateConnection();
            return SIL_AeroDynamicDataLegacy.GetList(whereCondition, connection);
        }

		/// <summary>
		/// The integer key and a new connection go straight to the model's GetByKey; no lookup is
		/// done here.
		/// </summary>
		public virtual SIL_AeroDynamicDataLegacy GetByKey(int iD)
		{
			return SIL_AeroDynamicDataLegacy.GetByKey(iD, CreateConnection());
		}
    }
}
